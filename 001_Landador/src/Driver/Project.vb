' Holds one project's settings on top of Configurazione.UserSettingsBase, which supplies saving
' and restoring from file. Each constructor creates the Connessioni collection with the project as
' its owner, and a ProjectOptions. GetConnessione and IsPresent scan that collection by name, and
' GetUniqueConnName uses IsPresent to build a name no connection already has. ConnectAll and
' DisconnectAll walk the connections in collection order. Dispose empties the collection.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Driver
    Public Class Project
        Inherits Configurazione.UserSettingsBase
        Implements IDisposable
        Private mConnessioni As Connessioni
        Private mOpzioniProgetto As ProjectOptions
        ''' <summary>
        ''' The setter is empty, so assigned values are discarded and the getter always returns the
        ''' application's current name; Version and DateTime behave the same way.
        ''' </summary>
        Public Property AppName() As String
            Get
                Return Configurazione.App.Nome
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        Public Property Version() As String
            Get
                Return Configurazione.App.Versione
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Computed on every read from the current clock as the short date and short time in the
        ''' current culture's format.
        ''' </summary>
        Public Property [DateTime]() As String
            Get
                Return Now.ToShortDateString & " " & Now.ToShortTimeString
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Parent is set only when this getter creates the object itself. Instances made in the
        ''' constructors or passed to the setter keep whatever Parent they already have.
        ''' </summary>
        Public Property OpzioniProgetto() As ProjectOptions
            Get
                If mOpzioniProgetto Is Nothing Then
                    mOpzioniProgetto = New ProjectOptions
                    mOpzioniProgetto.Parent = Me
                End If
                Return mOpzioniProgetto
            End Get
            Set(ByVal value As ProjectOptions)
                mOpzioniProgetto = value
            End Set
        End Property

        Public ReadOnly Property Connessioni() As Connessioni
            Get
                Return mConnessioni
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base Restore so callers get the result typed as Project.
        ''' </summary>
        Public Shared Shadows Function Restore(file As String) As Project
            Return Configurazione.UserSettingsBase.Restore(Of Project)(file)
        End Function

        Public Shared Shadows Function Restore() As Project
            Return Configurazione.UserSettingsBase.Restore(Of Project)()
        End Function
        Public Sub New()
            MyBase.New(False)
            mConnessioni = New Connessioni(Me)
            mOpzioniProgetto = New ProjectOptions
        End Sub

        Public Sub New(ByVal file As String)
            MyBase.New(file, False)
            mConnessioni = New Connessioni(Me)
            mOpzioniProgetto = New ProjectOptions
        End Sub

        ''' <summary>
        ''' Returns the first connection whose Name equals the argument, or Nothing when none does.
        ''' </summary>
        Public Function GetConnessione(name As String) As Connessione
            For Each Conn In Connessioni
                If Conn.Name = name Then
                    Return Conn
                End If
            Next
            Return Nothing
        End Function

        Public Function IsPresent(name As String) As Boolean
            For Each Conn In Connessioni
                If Conn.Name = name Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' When the name is taken, trailing digits are incremented with zero padding: if Tag007
        ''' exists, the result is Tag008, or Tag009 if that is taken too. A name with no trailing
        ''' digits gets a suffix starting at 1, so Motor becomes Motor_1, then Motor_2.
        ''' </summary>
        Public Function GetUniqueConnName(name As String) As String
            If Not IsPresent(name) Then
                Return name
            Else
                Dim _match As System.Text.RegularExpressions.Match
                Dim _rex As New System.Text.RegularExpressions.Regex("\d+$")
                _match = _rex.Match(name)
                ' Runs of six or more trailing digits take the suffix path instead: Id123456
                ' becomes Id123456_1. The padding is only a minimum width, so A99 becomes A100.
                If _match.Success And _match.Length < 6 Then
                    ' è l'ultimo predefinito [progressivo]
                    Dim _base As String = name.Substring(0, name.Length - _match.Length)
                    Dim _predefined As Integer = CInt(_match.Value) + 1
                    Dim _zeripre As String = New String("0"c, _match.Length)
                    Do
                        If IsPresent(_base & _predefined.ToString(_zeripre)) Then
                            _predefined += 1
                        Else
                            Return _base & _predefined.ToString(_zeripre)
                        End If
                    Loop
                Else
                    Dim _def As Integer = 1
                    Do
                        If IsPresent(name & "_" & _def) Then
                            _def += 1
                        Else
                            Return name & "_" & _def
                        End If
                    Loop
                End If
            End If
        End Function
#Region "IDisposable Support"
        Private disposedValue As Boolean
        ''' <summary>
        ''' The flag makes repeated Dispose calls skip RemoveAll after the first call.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    mConnessioni.RemoveAll()
                End If
            End If
            Me.disposedValue = True
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
        Public Sub ConnectAll(Optional simulation As Boolean = False)
            ' An empty collection raises an exception carrying resource text. Otherwise
            ' connections connect one after another, and an exception from one stops the remaining
            ' ones.
            If mConnessioni.Count = 0 Then Throw New Exception(Risorse.TestiCommon.strConnessione1)
            For Each Connezione In mConnessioni
                Connezione.Connetti(simulation)
            Next
        End Sub
        Public Sub DisconnectAll()
            ' Unlike ConnectAll, this does nothing on an empty collection.
            For Each Connezione In mConnessioni
                Connezione.Disconnetti()
            Next

        End Sub
    End Class
End Namespace
