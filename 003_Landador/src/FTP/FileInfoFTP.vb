Namespace FTP
	''' <summary>
	''' One entry of a file-server directory listing, built from a Unix-style or DOS-style line.
	''' </summary>
	Public Class FileInfoFTP
		Private mIsDirectory As Boolean
		Private mIsLink As Boolean
		Private mName As String	'solo il nome del file
		Private mLink As String
		Private mSize As Long
		Private mLastWriteTime As DateTime

		Public Sub New()
			Me.mName = String.Empty
			mLink = String.Empty
		End Sub

		''' <summary>
		''' Crea l'istanza della classe e popola le proprietà con i dati
		''' ricevuti dal server
		''' </summary>
		''' <param name="strFile">Informazioni provenienti dal server, in una specificata struttura</param>
		''' <remarks></remarks>
		Friend Sub New(ByVal strFile As String)
			Me.New()

			' The first character decides the format: '-', 'd' or 'l' means Unix, anything else
			' DOS. An empty line throws here.
			Dim strAppo As String = String.Empty
			'linux:
			If strFile.Chars(0) = "-"c OrElse strFile.Chars(0) = "d"c OrElse strFile.Chars(0) = "l"c Then

				If strFile.Chars(0) = "d"c Then mIsDirectory = True
				If strFile.Chars(0) = "l"c Then mIsLink = True

				' Runs of spaces collapse to one, so the split below yields exactly one field per
				' column.
				Dim blnSpazioPrec As Boolean = False
				For i As Integer = 0 To strFile.Length - 1

					If blnSpazioPrec Then
						If strFile.Chars(i) <> " "c Then strAppo += strFile.Chars(i)
					Else
						strAppo += strFile.Chars(i)
					End If

					blnSpazioPrec = (strFile.Chars(i) = " "c)
				Next

				' Fields used: 4 is the size, 5 to 7 the date, 8 onward the name. Fewer than nine
				' fields throws.
				Dim arrAppo As String() = strAppo.Split(New Char() {" "c})

				' A name containing spaces was split apart; it is rejoined here with single
				' spaces.
				For i As Integer = 9 To arrAppo.Length - 1
					arrAppo(8) += " " & arrAppo(i)
				Next

				If mIsLink Then
					Dim pos As Integer = arrAppo(8).IndexOf(" -> ")
					If pos = -1 Then
						mName = arrAppo(8)
					Else
						mName = arrAppo(8).Substring(0, pos)
						' The target starts after the four characters of " -> ".
						mLink = arrAppo(8).Substring(pos + 4)
					End If
				Else
					mName = arrAppo(8)
				End If

				mSize = Long.Parse(arrAppo(4))
				' Field 7 holds either a year or a time. With a time the year is absent, so the
				' current year is assumed. Parsing follows the current culture.
				If arrAppo(7).IndexOf(":"c) < 0 Then
					mLastWriteTime = DateTime.Parse(arrAppo(6) & " " & arrAppo(5) & " " & arrAppo(7))
				Else
					mLastWriteTime = DateTime.Parse(arrAppo(6) & " " & arrAppo(5) & " " & Now.Year & " " & arrAppo(7))
				End If

			Else

				'dos
				mLastWriteTime = DateTime.Parse(strFile.Substring(0, 17), System.Globalization.DateTimeFormatInfo.InvariantInfo)
				' The date above is the first 17 characters, parsed with invariant formatting. The
				' size is characters 17 to 37 and the name starts at 39. A size that does not
				' parse marks a directory.
				Try
					mSize = Long.Parse(strFile.Substring(17, 21))
				Catch ex As Exception
					mIsDirectory = True
				End Try

				mName = strFile.Substring(39)
			End If

		End Sub

		''' <summary>
		''' The ".." entry is a directory with size 0 and a default date.
		''' </summary>
		Public Shared Function GetParentFileInfo() As FileInfoFTP
			Dim fi As New FileInfoFTP

			fi.mIsDirectory = True
			fi.mName = ".."

			Return fi
		End Function

		''' <summary>Ottiene un valore che indica se la risorsa corrente è una directory</summary>
		Public ReadOnly Property IsDirectory() As Boolean
			Get
				Return Me.mIsDirectory
			End Get
		End Property

		''' <summary>Ottiene un valore che indica se la risorsa corrente è un link</summary>
		Public ReadOnly Property IsLink() As Boolean
			Get
				Return Me.mIsLink
			End Get
		End Property

		''' <summary>Ottiene il nome della risorsa corrente, senza il percorso completo</summary>
		Public ReadOnly Property Name() As String
			Get
				Return Me.mName
			End Get
		End Property

		Public ReadOnly Property Link() As String
			Get
				Return Me.mLink
			End Get
		End Property

		''' <summary>Ottiene la dimensione del file corrente.</summary>
		Public ReadOnly Property Size() As Long
			Get
				Return Me.mSize
			End Get
		End Property

		''' <summary>Ottiene la data e l'ora dell'ultima scrittura sulla risorsa corrente</summary>
		Public ReadOnly Property LastWriteTime() As DateTime
			Get
				Return Me.mLastWriteTime
			End Get
		End Property

		''' <summary>Converte la dimensione del file in una stringa, aggiungendo l'etichetta KB o MB a seconda della dimensione rilevata</summary>
		Public Function SizeToString() As String
			'KnowledgeBase 187191
			'A 2 GB is 2x1024x1024x1024 bytes.
			'A GB is 1024x1024x1024 bytes.
			'A MB is 1024x1024 bytes.
			'A KB is 1024 bytes.
			Const lngONE_GB As Long = 1073741824
			Const lngONE_MB As Long = 1048576
			Const lngONE_KB As Long = 1024

			' Each unit applies from one whole unit upward. 1,572,864 bytes gives "1.5 MB";
			' kilobytes are rounded to whole numbers.
			If mSize >= lngONE_GB Then
				Return Format(mSize / CDbl(lngONE_GB), "#,###.# GB")
			ElseIf mSize >= lngONE_MB Then
				Return Format(mSize / CDbl(lngONE_MB), "#,###.# MB")
			ElseIf mSize >= lngONE_KB Then
				Return Format(mSize / CDbl(lngONE_KB), "#,### KB")
			Else
				Return Format(mSize, "##0 Bytes")
			End If

		End Function

	End Class

	Public Class GetListCompletedEventArgs
		Inherits EventArgs

		Private mFileInfo() As FileInfoFTP

		Public Sub New(ByVal fi() As FileInfoFTP)
			' The array is kept as given, not copied.
			mFileInfo = fi
		End Sub

		Public ReadOnly Property FileInfo() As FileInfoFTP()
			Get
				Return mFileInfo
			End Get
		End Property

	End Class


	Public Class GetFileSizeCompletedEventArgs
		Inherits EventArgs

		Private mSize As Long

		Public Sub New(ByVal size As Long)
			mSize = size
		End Sub

		Public ReadOnly Property Size() As Long
			Get
				Return mSize
			End Get
		End Property

	End Class


	Public Class CommandCompletedEventArgs
		Inherits EventArgs
		Private mCmd As ComandiFTP

		Public Sub New(ByVal cmd As ComandiFTP)
			mCmd = cmd
		End Sub

		Public ReadOnly Property Command() As ComandiFTP
			Get
				Return mCmd
			End Get
		End Property

	End Class

End Namespace
