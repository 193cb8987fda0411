' Looks up geographic data for an IP address from a remote HTTP service and packs the answer into
' a LookupData. GetIpLookup builds the query URL, fetches the body through getHttp, splits it on
' semicolons and maps the fields by position. getHttp turns request failures into an empty string.
' GetIpLookup turns every failure, whether a service error, a malformed reply or an exception,
' into a NO_SUCCESS LookupData with a message, instead of throwing. LookupData is a plain holder
' whose constructor sets every field.
Imports System.Globalization
Imports System.IO
Imports System.Net

Namespace Utils
Public NotInheritable Class IpLookup

    Private Sub New()
    End Sub

    Public Shared Function GetIpLookup(ByVal ipAddress As String) As LookupData
        ' Grab an API Key from http://www.ipinfodb.com/register.php 
        Dim APIKey As String = "YOUR_IPINFODB_API_KEY"
        ' The key and the address travel as query-string parameters, and the reply is read as
        ' plain text.
        Dim ipQueryString As String = "http://api.ipinfodb.com/v3/ip-city/?key=" & APIKey & "&ip=" & ipAddress
        Dim responceStr As String
        Try

            ' An empty string from a failed request splits into a single element, so it falls to
            ' the "Bad responce!" branch.
            responceStr = getHttp(ipQueryString)
            Dim arrIpInfo As String() = responceStr.Split(";"c)

            ' Only exactly 11 fields are accepted. Position 0 is the status and 1 the message; 3
            ' to 7 are country code, country name, region, city and zip; 8 and 9 are latitude and
            ' longitude; 10 is the time zone. Position 2 is skipped, and the caller's ipAddress is
            ' stored instead.
            If arrIpInfo.Length = 11 Then

                Dim statusCode As String = arrIpInfo(0)
                If statusCode = "OK" Then

                    Dim latitude As Single = 0
                    Dim longitude As Single = 0
                    ' Invariant culture expects "." as the decimal separator whatever the
                    ' machine's locale, and a value that does not parse leaves 0.
                    Single.TryParse(arrIpInfo(8), NumberStyles.Float, CultureInfo.InvariantCulture, latitude)
                    Single.TryParse(arrIpInfo(9), NumberStyles.Float, CultureInfo.InvariantCulture, longitude)

                    Return New LookupData(LookupData.StatusCodes.OK,
                                          arrIpInfo(1),
                                          ipAddress,
                                          arrIpInfo(3),
                                          arrIpInfo(4),
                                          arrIpInfo(5),
                                          arrIpInfo(6),
                                          arrIpInfo(7),
                                          latitude,
                                          longitude,
                                          arrIpInfo(10)
                    )

                Else

                    ' A non-OK status keeps the service's own message but leaves all location
                    ' fields empty and the coordinates at 0.
                    Return New LookupData(LookupData.StatusCodes.NO_SUCCESS,
                                          arrIpInfo(1),
                                          ipAddress,
                                          String.Empty,
                                          String.Empty,
                                          String.Empty,
                                          String.Empty,
                                          String.Empty,
                                          0,
                                          0,
                                          String.Empty
                    )

                End If

            Else

                ' Any field count other than 11 ends here, including the empty reply from a failed
                ' request.
                Return New LookupData(LookupData.StatusCodes.NO_SUCCESS,
                                      "Bad responce!",
                                      ipAddress,
                                      String.Empty,
                                      String.Empty,
                                      String.Empty,
                                      String.Empty,
                                      String.Empty,
                                      0,
                                      0,
                                      String.Empty
                )

            End If

        Catch ex As Exception

            ' Exceptions raised while reading or parsing, such as a failing response stream, are
            ' reported through the message rather than thrown.
            Return New LookupData(LookupData.StatusCodes.NO_SUCCESS,
                                  ex.Message,
                                  ipAddress,
                                  String.Empty,
                                  String.Empty,
                                  String.Empty,
                                  String.Empty,
                                  String.Empty,
                                  0,
                                  0,
                                  String.Empty
            )

        End Try
    End Function

    ''' <summary>
    ''' Sends a single GET with a 5000 ms timeout. Any exception from GetResponse, including a
    ''' timeout or the WebException raised for an error status, yields String.Empty. Reading the
    ''' body lies outside that Try, so its failures reach the caller's Catch.
    ''' </summary>
    Private Shared Function getHttp(ByVal url As String) As String

        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.Method = "GET"
        request.Timeout = 5000

        Dim response As HttpWebResponse
        Try
            response = CType(request.GetResponse(), HttpWebResponse)
        Catch ex As Exception
            Return String.Empty
        End Try
        Dim content As String
        ' The nested Using blocks dispose the reader and the response once the body has been read.
        Using response
            Using sr As StreamReader = New StreamReader(response.GetResponseStream())
                content = sr.ReadToEnd()
            End Using
        End Using

        Return content

    End Function

End Class

''' <summary>
''' Holds one lookup result. For NO_SUCCESS, GetIpLookup fills the location strings with
''' String.Empty and the coordinates with 0.
''' </summary>
Public Class LookupData

    ''' <summary>
    ''' GetIpLookup sets OK only when the reply had 11 fields and an "OK" status; every other
    ''' outcome is NO_SUCCESS.
    ''' </summary>
    Public Enum StatusCodes
        OK
        NO_SUCCESS
    End Enum

    ''' <summary>
    ''' The OK default is overwritten by the only constructor, which every instance goes through.
    ''' </summary>
    Private mStatusCode As StatusCodes = StatusCodes.OK
    Private mStatusMessage As String
    Private mIpAddress As String
    Private mCountryCode As String
    Private mCountryName As String
    Private mRegionName As String
    Private mCityName As String
    Private mZipCode As String
    Private mLatitude As Single
    Private mLongitude As Single
    Private mTimeZone As String

    Public Property StatusCode As StatusCodes
        Get
            Return mStatusCode
        End Get
        Set(ByVal value As StatusCodes)
            mStatusCode = value
        End Set
    End Property

    Public Property StatusMessage As String
        Get
            Return mStatusMessage
        End Get
        Set(ByVal value As String)
            mStatusMessage = value
        End Set
    End Property

    Public Property IpAddress As String
        Get
            Return mIpAddress
        End Get
        Set(ByVal value As String)
            mIpAddress = value
        End Set
    End Property

    Public Property CountryCode As String
        Get
            Return mCountryCode
        End Get
        Set(ByVal value As String)
            mCountryCode = value
        End Set
    End Property

    Public Property CountryName As String
        Get
            Return mCountryName
        End Get
        Set(ByVal value As String)
            mCountryName = value
        End Set
    End Property

    Public Property RegionName As String
        Get
            Return mRegionName
        End Get
        Set(ByVal value As String)
            mRegionName = value
        End Set
    End Property

    Public Property CityName As String
        Get
            Return mCityName
        End Get
        Set(ByVal value As String)
            mCityName = value
        End Set
    End Property

    Public Property ZipCode As String
        Get
            Return mZipCode
        End Get
        Set(ByVal value As String)
            mZipCode = value
        End Set
    End Property

    Public Property Latitude As Single
        Get
            Return mLatitude
        End Get
        Set(ByVal value As Single)
            mLatitude = value
        End Set
    End Property

    Public Property Longitude As Single
        Get
            Return mLongitude
        End Get
        Set(ByVal value As Single)
            mLongitude = value
        End Set
    End Property

    Public Property TimeZone As String
        Get
            Return mTimeZone
        End Get
        Set(ByVal value As String)
            mTimeZone = value
        End Set
    End Property

    ''' <summary>
    ''' Stores each argument unchanged, with no validation.
    ''' </summary>
    Public Sub New(ByVal statusCode As StatusCodes,
                   ByVal statusMessage As String,
                   ByVal ipAddress As String,
                   ByVal countryCode As String,
                   ByVal countryName As String,
                   ByVal regionName As String,
                   ByVal cityName As String,
                   ByVal zipCode As String,
                   ByVal latitude As Single,
                   ByVal longitude As Single,
                   ByVal timeZone As String
    )

        mStatusCode = statusCode
        mStatusMessage = statusMessage
        mIpAddress = ipAddress
        mCountryCode = countryCode
        mCountryName = countryName
        mRegionName = regionName
        mCityName = cityName
        mZipCode = zipCode
        mLatitude = latitude
        mLongitude = longitude
        mTimeZone = timeZone

    End Sub


End Class
End Namespace
