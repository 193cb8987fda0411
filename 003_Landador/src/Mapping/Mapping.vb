' Pairs two Map objects and keeps their MappedVar back-links pointing at each other for two-way
' mapping. Each Map setter re-runs SetMappedVar to relink the pair. While a map is absent,
' TypeMapN and ParametersMapN fall back to stored strings and lists, so type names and parameters
' can be held before the map exists. Dispose disposes both maps and clears those lists.
Namespace Mapping
Public Class Mapping
	Implements IDisposable

	Private mMap1 As Map
	Private mMap2 As Map
	Private ReadOnly mParametersMap1 As New List(Of String)
	Private ReadOnly mParametersMap2 As New List(Of String)
	Private mTypeMap1 As String
	Private mTypeMap2 As String


	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not disposedValue Then
			If disposing Then
				If Me.mMap1 IsNot Nothing Then Me.mMap1.Dispose()
				If Me.mMap2 IsNot Nothing Then Me.mMap2.Dispose()

				Me.mParametersMap1.Clear()
				Me.mParametersMap2.Clear()
			End If
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
	End Sub

	<Xml.Serialization.XmlIgnore()>
	Public Property Map1 As Map
		Get
			Return Me.mMap1
		End Get
		Set(value As Map)
			' Clears the back-link on the map being replaced before the new one is linked.
			If Me.mMap1 IsNot Nothing Then Me.mMap1.MappedVar = Nothing
			Me.mMap1 = value
			Me.SetMappedVar()
		End Set
	End Property

	<Xml.Serialization.XmlIgnore()>
	Public Property Map2 As Map
		Get
			Return Me.mMap2
		End Get
		Set(value As Map)
			Me.mMap2 = value
			Me.SetMappedVar()
		End Set
	End Property

	Private Sub SetMappedVar()
		' With one side missing, the present map's back-link is cleared; with both missing,
		' nothing changes.
		If (Me.mMap1 IsNot Nothing) AndAlso (Me.mMap2 IsNot Nothing) Then
			Me.mMap1.MappedVar = Me.mMap2
			Me.mMap2.MappedVar = Me.mMap1
		ElseIf Me.mMap1 IsNot Nothing Then
			Me.mMap1.MappedVar = Nothing
		ElseIf Me.mMap2 IsNot Nothing Then
			Me.mMap2.MappedVar = Nothing
		End If
	End Sub

	Public Property TypeMap1() As String
		Get
			' The live map's class name takes precedence over the stored value.
			Return If(Me.mMap1 Is Nothing, Me.mTypeMap1, Me.mMap1.GetType.Name)
		End Get
		Set(value As String)
			Me.mTypeMap1 = value
		End Set
	End Property

	Public ReadOnly Property ParametersMap1() As List(Of String)
		Get
			Return If(Me.mMap1 Is Nothing, Me.mParametersMap1, Me.mMap1.Parameters)
		End Get
	End Property

	Public Property TypeMap2() As String
		Get
			Return If(Me.mMap2 Is Nothing, Me.mTypeMap2, Me.mMap2.GetType.Name)
		End Get
		Set(value As String)
			Me.mTypeMap2 = value
		End Set
	End Property

	Public ReadOnly Property ParametersMap2() As List(Of String)
		Get
			Return If(Me.mMap2 Is Nothing, Me.mParametersMap2, Me.mMap2.Parameters)
		End Get
	End Property

	Public Sub New()
	End Sub

	''' <summary>
	''' Links the two maps directly, so both arguments must be non-null because MappedVar is set
	''' without checks.
	''' </summary>
	Public Sub New(map1 As Map, map2 As Map)
		Me.mMap1 = map1
		Me.mMap2 = map2
		Me.mMap1.MappedVar = Me.mMap2
		Me.mMap2.MappedVar = Me.mMap1
	End Sub

#Region "IDisposable Support"
	Private disposedValue As Boolean ' Per rilevare chiamate ridondanti
#End Region

End Class
End Namespace
