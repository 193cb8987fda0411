' Pairs two Map objects so that each refers to the other through MappedVar, and keeps that
' cross-link in step whenever either side is replaced. The Map objects are kept out of XML, while
' their type names and parameter lists are exposed as plain properties. When a map is absent,
' those properties fall back to stored values, so they still report what was read during
' deserialization before any map exists. Disposal disposes both maps and empties the stored lists.
Imports System.Xml.Serialization

Namespace Mapping
Public Class Mapping

    Implements IDisposable

    'Mappature
    Private mMap1 As Map
    Private mMap2 As Map
    Private mParametersMap1 As New List(Of String)
    Private mParametersMap2 As New List(Of String)
    Private mTypeMap1 As String
    Private mTypeMap2 As String
    <XmlIgnore()> _
    Public Property Map1() As Map
        Get
            Return mMap1
        End Get
        Set(ByVal value As Map)
            ' Unlink the map being replaced first, so it no longer points at Map2 afterwards.
            If mMap1 IsNot Nothing Then mMap1.MappedVar = Nothing
            mMap1 = value
            setMappedVar()
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Map2() As Map
        Get
            Return mMap2
        End Get
        Set(ByVal value As Map)
            mMap2 = value
            setMappedVar()
        End Set
    End Property
    ''' <summary>
    ''' Links both ways only when both maps are present; otherwise whichever map remains is
    ''' unlinked, so it never keeps a partner that has been removed.
    ''' </summary>
    Private Sub setMappedVar()
        If mMap1 IsNot Nothing AndAlso mMap2 IsNot Nothing Then
            mMap1.MappedVar = mMap2
            mMap2.MappedVar = mMap1
        Else
            If mMap1 IsNot Nothing Then mMap1.MappedVar = Nothing
            If mMap2 IsNot Nothing Then mMap2.MappedVar = Nothing
        End If
    End Sub

    ' Tipi di mappa (da leggere in fase di deserializzazione)
    Public Property TypeMap1() As String
        Get
            If mMap1 Is Nothing Then
                Return mTypeMap1
            Else
                ' Once a map exists, its runtime class name takes precedence, so a value set
                ' through TypeMap1 is no longer returned.
                Return mMap1.GetType.Name
            End If
        End Get
        Set(ByVal value As String)
            mTypeMap1 = value
        End Set
    End Property
    Public ReadOnly Property ParametersMap1() As List(Of String)
        Get
            If mMap1 Is Nothing Then
                Return mParametersMap1
            Else
                Return mMap1.Parameters
            End If
        End Get
    End Property
    Public Property TypeMap2() As String
        Get
            If mMap2 Is Nothing Then
                Return mTypeMap2
            Else
                Return mMap2.GetType.Name
            End If
        End Get
        Set(ByVal value As String)
            mTypeMap2 = value
        End Set
    End Property
    Public ReadOnly Property ParametersMap2() As List(Of String)
        Get
            If mMap2 Is Nothing Then
                Return mParametersMap2
            Else
                Return mMap2.Parameters
            End If
        End Get
    End Property

    'Costruttori
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Links directly rather than through setMappedVar, so a Nothing argument throws
    ''' NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal firstMap As Map, ByVal secondMap As Map)
        mMap1 = firstMap
        mMap2 = secondMap
        mMap1.MappedVar = mMap2
        mMap2.MappedVar = mMap1
    End Sub

#Region " IDisposable Support "

    Private disposedValue As Boolean
    ''' <summary>
    ''' The Mapping owns both maps and disposes them; the flag makes a repeated call do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If mMap1 IsNot Nothing Then mMap1.Dispose()
                mMap1 = Nothing
                If mMap2 IsNot Nothing Then mMap2.Dispose()
                mMap2 = Nothing
                mParametersMap1.Clear()
                mParametersMap2.Clear()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
    End Sub

#End Region


End Class
End Namespace
