Imports System.Xml.Serialization

Namespace Mapping
''' <summary>
''' Base for one side of a link; its partner is reached through MappedVar, and subclasses supply the
''' value, quality and parameters.
''' </summary>
Public MustInherit Class Map

    Implements IDisposable

    'Mappa la variabile indicata
    Private mMappedVar As Map = Nothing
    ''' <summary>
    ''' The two partners point at each other, so this link is kept out of XML to avoid a reference
    ''' loop.
    ''' </summary>
    <XmlIgnore()>
    Public Property MappedVar() As Map
        Get
            Return mMappedVar
        End Get
        Set(ByVal value As Map)
            mMappedVar = value
        End Set
    End Property

    ' Scrittura in map (passaggio dal valore comune)
    Public Overridable Sub Write(ByVal newValue As Object)

    End Sub

    ' Lettura da map (passaggio al valore comune)
    Public Overridable Function GetValue() As Object
        Return Nothing
    End Function
    ''' <summary>
    ''' Needs GetValue to return a non-Nothing value; with a Nothing result ToString raises
    ''' NullReferenceException.
    ''' </summary>
    Public Overridable Function GetValueToString() As String
        Return GetValue.ToString
    End Function

    'Torna la Quality se letta la variabile 
    Public Overridable Function GetQuality() As Quality
        Return Quality.Uncertain
    End Function

    'Riporta se la variabile è scrivibile o solo in lettura 
    Public Overridable ReadOnly Property IsWritable() As Boolean
        Get
            Return True
        End Get
    End Property

    ' Valori dei parametri
    Public MustOverride ReadOnly Property Parameters() As List(Of String)
    Protected Const ItemSep As String = "|"    'Separatore dei parametri
    ''' <summary>
    ''' For example, a, b and c give "a|b|c", and an empty list gives String.Empty.
    ''' </summary>
    Public Overridable ReadOnly Property ParametersToString() As String
        Get
            If Parameters.Count = 0 Then Return String.Empty
            Dim mRet As String
            'Serializzazione dei parametri del tipo indicato, separati da "|"
            mRet = Parameters(0)
            For iIndex As Integer = 1 To Parameters.Count - 1
                mRet = mRet & ItemSep & Parameters(iIndex)
            Next
            Return mRet
        End Get
    End Property

#Region " IDisposable Support "

    Private disposedValue As Boolean
    ''' <summary>
    ''' Only drops the partner link; the partner is not disposed here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                mMappedVar = Nothing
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
