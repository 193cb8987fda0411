Namespace Mapping
''' <summary>
''' Base for a process variable. Subclasses supply Parameters, and MappedVar links it to its partner
''' in a Mapping.
''' </summary>
Public MustInherit Class Map
	Implements IDisposable

	Protected Const ItemSep As String = "|"

	Private mMappedVar As Map = Nothing
	Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not disposedValue Then
			If disposing Then
				mMappedVar = Nothing
			End If
		End If
		' Set outside the check, so later calls do nothing more.
		disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
	End Sub

	''' <summary>
	''' Collegamento inverso alla variabile che rappresenta questa mappa.
	''' (usata per mappatura a due vie)
	''' </summary>
	<Xml.Serialization.XmlIgnore()>
	Public Property MappedVar As Map
		Get
			Return mMappedVar
		End Get
		Set(value As Map)
			' Not serialized. Mapping relinks both sides whenever either map is assigned.
			mMappedVar = value
		End Set
	End Property

	''' <summary>
	''' Scrive un valore su questa variabile di processo.
	''' <para />Il parametro di ingresso (newValue) avrà lo stesso tipo di ritorno della proprietà get.
	''' </summary>
	Public Overridable Sub Write(newValue As Object)
	End Sub

	''' <summary>
	''' Recupera l'ultimo valore che è stato letto (o scritto, in caso la mappatura non sia a due vie, 
	''' in questo caso è sufficiente specializzare ed aggiungere il codice necessario nella property Set).
	''' </summary>
	Public Overridable Function GetValue() As Object
		' Default has no value. GetValueToString calls ToString on this result, so it must be
		' overridden wherever GetValue can return Nothing.
		Return Nothing
	End Function

	Public Overridable Function GetValueToString() As String
		Return GetValue.ToString
	End Function

	Public Overridable Function GetQuality() As Quality
		' Quality stays Uncertain unless a subclass reports its own.
		Return Quality.Uncertain
	End Function

	''' <summary>
	''' True se e' possibile effettuare una scrittura verso questa variabile.
	''' <para />E' sconsigliato ridefinire la proprietà in modo acceda direttamente a mExchangeType.IsWritable,
	''' perché le mappe sono serializzabili e l'oggetto possibile contenitore delle informazioni globali
	''' potrebbe va perduto, facendo sì che questa verifica sia falsa a prescindere dallo stato attuale di 
	''' IsWritable, vedi 'this.DotNetExchanger.Tags(ItemName).IsWritable'.
	''' <para />Di seguito è riportata un'implementazione tipica di questa proprietà (ad esempio, basta dichiarare la Const IsWritable = False qui sopra):
	''' ''' Return False
	''' </summary>
	Public Overridable ReadOnly Property IsWritable As Boolean
		Get
			' Writable by default; read-only variables override this to return False.
			Return True
		End Get
	End Property

	Public Overridable ReadOnly Property ParametersToString As String
		Get
			' An empty list gives an empty string rather than a lone separator.
			If Parameters.Count = 0 Then
				Return String.Empty
			End If
			' Joined with the same separator as ItemSep, e.g. {"A","B","C"} gives "A|B|C".
			Dim mString As String = Parameters(0)
			For mCount1 As Integer = 1 To Parameters.Count - 1
				mString &= "|" & Parameters(mCount1)
			Next
			Return mString
		End Get
	End Property

	''' <summary>
	''' Must not return Nothing, since ParametersToString reads Count.
	''' </summary>
	Public MustOverride ReadOnly Property Parameters As List(Of String)

End Class
End Namespace
