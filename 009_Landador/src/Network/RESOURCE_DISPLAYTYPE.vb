' Lists network resource display kinds numbered 0 to 11, plus PRINTER at 255.
Namespace Network
Public Enum RESOURCE_DISPLAYTYPE
    GENERIC = &H0
    DOMAIN
    SERVER
    SHARE
    FILE
    GROUP
    NETWORK
    ROOT
    SHAREADMIN
    DIRECTORY
    TREE
    NDSCONTAINER

    PRINTER = &HFF
End Enum

End Namespace
