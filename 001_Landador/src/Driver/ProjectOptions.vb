' Options saved with a project: an OPC server rate defaulting to 10, a CloseWithClientConnected
' flag defaulting to False, and a date-time format object. The Parent property links back to the
' owning Project. It is marked XmlIgnore, so XML serialization writes only the three option
' values.
Imports System.Xml.Serialization
Namespace Driver
    Public Class ProjectOptions
        Private mOPCServerRate As Integer = 10
        Private mCloseWithClientConnected As Boolean = False
        Private mParent As Project = Nothing
        ''' <summary>
        ''' Created with the object, so DateTimeFormat is not Nothing unless the setter assigns
        ''' Nothing.
        ''' </summary>
        Private mDateTimeFormat As New Utility.DateTimeFormats

        <XmlIgnore()> _
        Public Property Parent() As Project
            Get
                Return mParent
            End Get
            Set(ByVal value As Project)
                mParent = value
            End Set
        End Property

        Public Property OPCServerRate() As Integer
            Get
                Return mOPCServerRate
            End Get
            Set(ByVal value As Integer)
                mOPCServerRate = value
            End Set
        End Property
        Public Property CloseWithClientConnected() As Boolean
            Get
                Return mCloseWithClientConnected
            End Get
            Set(ByVal value As Boolean)
                mCloseWithClientConnected = value
            End Set
        End Property
        Public Property DateTimeFormat() As Utility.DateTimeFormats
            Get
                Return mDateTimeFormat
            End Get
            Set(ByVal value As Utility.DateTimeFormats)
                mDateTimeFormat = value
            End Set
        End Property

    End Class
End Namespace
