Imports System.Runtime.InteropServices

Namespace Win32
''' <summary>
''' The implicit values are SSLCertInfo = 1, UrlAclInfo = 2 and Max = 3. Inserting a member shifts
''' every value after it.
''' </summary>
Public Enum HTTP_SERVICE_CONFIG_ID
    IPListenList = 0
    SSLCertInfo
    UrlAclInfo
    Max
End Enum

''' <summary>
''' Exact is 0 and Next is 1. Next is used together with the dwToken paging field of the query
''' structures.
''' </summary>
Public Enum HTTP_SERVICE_CONFIG_QUERY_TYPE
    HttpServiceConfigQueryExact = 0
    HttpServiceConfigQueryNext
End Enum

''' <summary>
''' The HTTP_SERVICE_CONFIG_SSL_KEY structure identifies an SSL certificate.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Friend Structure HTTP_SERVICE_CONFIG_SSL_KEY
    '' IP:Port of the SSL endpoint.
    Public pIpPort As IntPtr
End Structure

''' <summary>
''' With sequential layout, padding is added before AddrList on 64-bit processes. Marshal.SizeOf
''' gives 16 there and 8 in a 32-bit process.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Friend Structure HTTP_SERVICE_CONFIG_IP_LISTEN_QUERY
    Public AddrCount As Integer
    Public AddrList As IntPtr

End Structure

''' <summary>
''' The UInt16 is followed by padding up to pointer alignment: 6 bytes on 64-bit and 2 on 32-bit.
''' The total size is 16 or 8.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Friend Structure HTTP_SERVICE_CONFIG_IP_LISTEN_PARAM
    Public AddrLength As UInt16
    Public pAddress As IntPtr
End Structure


'' The HTTP_SERVICE_CONFIG_SSL_PARAM structure contains SSL certificate information.
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
Friend Structure HTTP_SERVICE_CONFIG_SSL_PARAM
    ''' <summary>
    ''' The field order and sizes make up the native layout, so do not reorder or retype these
    ''' fields. SslHashLength goes with the buffer that pSslHash points to.
    ''' </summary>
    Public SslHashLength As Integer
    Public pSslHash As IntPtr
    Public AppId As Guid
    ''' <summary>
    ''' LPWStr fields are passed to native code as pointers to Unicode strings. A Nothing value is
    ''' passed as a null pointer.
    ''' </summary>
    <MarshalAs(UnmanagedType.LPWStr)>
    Public pSslCertStoreName As String
    Public DefaultCertCheckMode As UInt32
    Public DefaultRevocationFreshnessTime As Integer
    Public DefaultRevocationUrlRetrievalTimeout As Integer
    <MarshalAs(UnmanagedType.LPWStr)>
    Public pDefaultSslCtlIdentifier As String
    <MarshalAs(UnmanagedType.LPWStr)>
    Public pDefaultSslCtlStoreName As String
    Public DefaultFlags As UInt32
End Structure

''' <summary>
''' Without a StructLayout attribute, a Visual Basic structure still gets sequential layout, so the
''' declaration order here is the memory order.
''' </summary>
Friend Structure HTTP_SERVICE_CONFIG_SSL_QUERY

    '' Type of query.
    Public QueryDesc As HTTP_SERVICE_CONFIG_QUERY_TYPE

    '' Key structure identifies an SSL certificate.
    Public KeyDesc As HTTP_SERVICE_CONFIG_SSL_KEY

    '' Used with HttpServiceConfigQueryNext to page through stored records. 
    '' It must be set to zero for the initial query. On subsequent calls, 
    '' it must be set to the value returned in the pdwToken parameter 
    '' of the previous call.
    Public dwToken As Integer
End Structure

'' The HTTP_SERVICE_CONFIG_SSL_SET structure contains information used to set
'' an SSL certificate record in the configuration store. If successful,
'' HttpSetServiceConfiguration stores this record in the 
'' HTTP_SERVICE_CONFIG_SSL_SET structure. Also see HTTP_SERVICE_CONFIG_SSL_PARAM.
'' This structure is designed to be passed in the pConfigInformation 
'' parameter of HttpSetServiceConfiguration.
Friend Structure HTTP_SERVICE_CONFIG_SSL_SET
    ''' <summary>
    ''' The key comes first and the parameters follow inline, not through a pointer. Native code
    ''' reads them at those offsets.
    ''' </summary>
    Public KeyDesc As HTTP_SERVICE_CONFIG_SSL_KEY
    Public ParamDesc As HTTP_SERVICE_CONFIG_SSL_PARAM
End Structure


Public Structure HTTP_SERVICE_CONFIG_URLACL_QUERY
    '' Type of query.
    Public QueryDesc As HTTP_SERVICE_CONFIG_QUERY_TYPE

    '' Key structure identifies an URL ACL.
    Public KeyDesc As HTTP_SERVICE_CONFIG_URLACL_KEY

    '' Used with HttpServiceConfigQueryNext to page through stored records. 
    '' It must be set to zero for the initial query. On subsequent calls, 
    '' it must be set to the value returned in the pdwToken parameter 
    '' of the previous call.
    Public dwToken As Integer
End Structure

Public Structure HTTP_SERVICE_CONFIG_URLACL_SET
    Public KeyDesc As HTTP_SERVICE_CONFIG_URLACL_KEY
    Public ParamDesc As HTTP_SERVICE_CONFIG_URLACL_PARAM
End Structure

End Namespace
