' Requestable FTP operations covering session, directory and file commands. Login is 0.
Namespace FTP
    Public Enum ComandiFTP
        Login
        Logout
        ChangeDirectory
        RemoveDirectory
        CreateDirectory
        RenameFile
        DeleteFile
        UploadFile
        DownloadFile
        ParentDirectory
    End Enum
End Namespace
