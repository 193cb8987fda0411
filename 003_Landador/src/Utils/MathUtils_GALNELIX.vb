Namespace Utils

	''' <summary>
	''' Shared helpers for finding controls, capturing images and filling combo boxes. The class
	''' cannot be instantiated.
	''' </summary>
	Public NotInheritable Class ControlUtils
		Private Sub New()
		End Sub
		''' <summary>
		''' Looks only at direct children and returns the first name match. When nothing matches,
		''' child is left unchanged.
		''' </summary>
		Public Shared Function ControlFromName(ByVal parent As Control, ByVal name As String, ByRef child As Control) As Boolean
			For Each ctr As Control In parent.Controls
				If ctr.Name = name Then
					child = ctr
					Return True
				End If
			Next
			Return False
		End Function

		Public Shared Function ControlFromName(ByVal parent As Control, ByVal name As String) As Control
			For Each ctr As Control In parent.Controls
				If ctr.Name = name Then
					Return ctr
				End If
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Searches all descendants in pre-order. The container itself is never matched.
		''' </summary>
		Public Shared Function FindControl(ByVal name As String, ByVal container As Control) As Control

			For Each child As Control In GetAllControls(container)
				If child.Name = name Then
					Return child
				End If
			Next

			Return Nothing

		End Function

		''' <summary>
		''' Each control comes before its own children. The container itself is not included.
		''' </summary>
		Public Shared Function GetAllControls(ByVal container As Control) As Control()
			Dim al As New ArrayList


			For Each ctr As Control In container.Controls
				getAllControlsHelper(ctr, al)
			Next

			Return DirectCast(al.ToArray(GetType(Control)), Control())
		End Function

		''' <summary>
		''' Scans the container recursively, and returns all controls in a generic List.
		''' </summary>
		Public Shared Function GetListOfAllControls(ByVal container As Control) As List(Of Control)

			Dim list As New List(Of Control)

			For Each ctr As Control In container.Controls
				getAllControlsHelper(ctr, list)
			Next

			Return list

		End Function

		''' <summary>
		''' Gets an array of controls with base name oneControl.Name
		'''   starting from index 0 up to the one with the highest index.
		''' </summary>
		Public Overloads Shared Function GetControlList(Of T As Control)(ByVal parent As Control, ByVal oneControl As T) As List(Of T)
			Return GetControlList(Of T)(parent, oneControl, False)
		End Function

		''' <summary>
		''' Gets an array of controls with base name oneControl.Name
		'''   starting from index 0 up to the one with the highest index.
		''' </summary>
		''' <param name="parent">The Control containing the search.</param>
		''' <param name="oneControl">One of the controls to look for.</param>
		''' <param name="recurseContainer">If True, will search also in children containers.</param>
		Public Overloads Shared Function GetControlList(Of T As Control)(ByVal parent As Control, ByVal oneControl As T, ByVal recurseContainer As Boolean) As List(Of T)

			Dim baseName As String = String.Empty
			Dim retList As New List(Of T)
			Dim idx As Integer
			Dim ctr As Control
			Dim maxIndex As Integer
			Dim ndx As Integer

			'detect base name
			If getBaseName(oneControl.Name, baseName) Then

				'find all
				maxIndex = -1
				Dim foundList As New Dictionary(Of Integer, Control)

				'get list of objects to search
				Dim sourceList As List(Of Control)
				If recurseContainer Then
					sourceList = ControlUtils.GetListOfAllControls(parent)
				Else
					sourceList = New List(Of Control)
					Dim ctrArr As Control() = New Control(parent.Controls.Count - 1) {}
					parent.Controls.CopyTo(ctrArr, 0)
					sourceList.AddRange(ctrArr)
				End If

				'for each control in the parent
				For Each ctr In sourceList
					'must match name, control type, and end with int
					If ctr.Name.ToLower.StartsWith(baseName.ToLower) _
					AndAlso ctr.GetType Is GetType(T) _
					AndAlso Int32.TryParse(ctr.Name.Substring(baseName.Length), ndx) Then
						'store indexed object
						If ndx > maxIndex Then maxIndex = ndx
						' The prefix match ignores case, and the type must be exactly T, not a
						' subclass. Two names with the same index, such as txt1 and txt01, make
						' Add throw.
						foundList.Add(ndx, ctr)
					End If
				Next

				'if found at least one
				If maxIndex > -1 Then

					For idx = 0 To maxIndex
						'if exists it in found list
						If foundList.ContainsKey(idx) Then
							ctr = foundList(idx)
						Else
							ctr = Nothing 'else add placeholder
						End If
						retList.Add(ctr)
					Next

				End If

			End If

			Return retList

		End Function

		''' <summary>
		''' Gets an array of controls with base name oneControlName
		'''   starting from index 0 up to the one with the highest index
		''' </summary>
		Public Overloads Shared Function GetMixedControlList(ByVal parent As Control, ByVal oneControl As Control) As List(Of Control)
			Return GetMixedControlList(parent, oneControl, False)
		End Function

		''' <summary>
		''' Gets an array of controls with base name oneControlName
		'''   starting from index 0 up to the one with the highest index
		''' </summary>
		''' <param name="parent">The Control containing the search.</param>
		''' <param name="oneControl">Control whose name is to be used as the base name.</param>
		''' <param name="recurseContainer">If True, will search also in children containers.</param>
		Public Overloads Shared Function GetMixedControlList(ByVal parent As Control, ByVal oneControl As Control, ByVal recurseContainer As Boolean) As List(Of Control)

			' Same rules as GetControlList, except the type is not checked, so the list may mix
			' control types.
			Dim baseName As String = String.Empty
			Dim retList As New List(Of Control)
			Dim idx As Integer
			Dim ctr As Control
			Dim maxIndex As Integer
			Dim ndx As Integer

			'detect base name
			If getBaseName(oneControl.Name, baseName) Then

				'find all
				maxIndex = -1
				Dim foundList As New Dictionary(Of Integer, Control)

				'get list of objects to search
				Dim sourceList As List(Of Control)
				If recurseContainer Then
					sourceList = ControlUtils.GetListOfAllControls(parent)
				Else
					sourceList = New List(Of Control)
					Dim ctrArr As Control() = New Control(parent.Controls.Count - 1) {}
					parent.Controls.CopyTo(ctrArr, 0)
					sourceList.AddRange(ctrArr)
				End If
				'for each control in the parent
				For Each ctr In sourceList
					'must match name and end with int
					If ctr.Name.ToLower.StartsWith(baseName.ToLower) _
					AndAlso Int32.TryParse(ctr.Name.Substring(baseName.Length), ndx) Then
						'store indexed object
						If ndx > maxIndex Then maxIndex = ndx
						' Duplicate indexes make Add throw here too.
						foundList.Add(ndx, ctr)
					End If
				Next

				'if found at least one
				If maxIndex > -1 Then

					For idx = 0 To maxIndex
						'if exists it in found list
						If foundList.ContainsKey(idx) Then
							ctr = foundList(idx)
						Else
							ctr = Nothing 'else add placeholder
						End If
						retList.Add(ctr)
					Next

				End If

			End If

			Return retList

		End Function

		''' <summary>
		''' Splits off the trailing digits: "btnOk12" gives "btnOk". Returns False with an empty
		''' base name when the name does not end in a digit.
		''' </summary>
		Private Shared Function getBaseName(ByVal name As String, ByRef baseName As String) As Boolean

			Dim rex As New System.Text.RegularExpressions.Regex("\d+$")
			Dim m As System.Text.RegularExpressions.Match
			m = rex.Match(name)
			If m.Success Then
				baseName = name.Substring(0, name.Length - m.Length)
			Else
				baseName = String.Empty
			End If
			Return m.Success

		End Function

		''' <summary>
		''' Gets an array of controls with base name controlName
		'''   starting from index 0 up to the one with the highest index.
		''' </summary>
		''' <param name="parent">The Control containing the search.</param>
		''' <param name="controlName">Common base name for all the controls.</param>
		Public Shared Function GetControlArray(ByVal parent As Control, ByVal controlName As String) As Array

			' Searches direct children only, with a case-insensitive prefix match, and gaps are
			' Nothing. The element type is that of the highest-indexed control found, so differing
			' control types make the final conversion fail.
			Dim arr As New ArrayList
			Dim aType As Type = Nothing
			Dim ctr As Control
			Dim maxIndex As Integer = -1
			Dim ndx As Integer
			Dim idx As Integer

			'find all
			Dim foundList As New Dictionary(Of Integer, Control)

			For Each ctr In parent.Controls
				If ctr.Name.ToLower.StartsWith(controlName.ToLower) _
				AndAlso Int32.TryParse(ctr.Name.Substring(controlName.Length), ndx) Then
					'store indexed object
					If ndx > maxIndex Then maxIndex = ndx
					foundList.Add(ndx, ctr)
				End If
			Next

			'if found at least one
			If maxIndex > -1 Then

				For idx = 0 To maxIndex
					'if exists it in found list
					If foundList.ContainsKey(idx) Then
						ctr = foundList(idx)
						aType = ctr.GetType
					Else
						ctr = Nothing 'else add placeholder
					End If
					arr.Add(ctr)
				Next

				Return arr.ToArray(aType)
			End If

			' With no match the result is an empty Object array.
			Return arr.ToArray 'empty array

		End Function

		''' <summary>
		''' Unlike GetControlArray, each slot is fetched by the exact name base &amp; index,
		''' ignoring case. A control named btn01 raises the highest index to 1 but is not found as
		''' btn1, so that slot is Nothing. Duplicate indexes do not throw; the first exact match
		''' wins.
		''' </summary>
		Public Shared Function GetMixedControlArray(ByVal parent As Control, ByVal controlName As String) As Control()

			Dim al As New ArrayList
			Dim ctr As Control
			Dim maxIndex As Integer = -1
			Dim n As Integer

			For Each ctr In parent.Controls
				If ctr.Name.ToLower.IndexOf(controlName.ToLower) = 0 Then
					If Int32.TryParse(ctr.Name.Substring(controlName.Length), n) Then
						If n > maxIndex Then maxIndex = n
					End If
				End If
			Next

			If maxIndex > -1 Then

				For n = 0 To maxIndex
					Dim c As Control = getControlFromName(parent, controlName, n)
					al.Add(c)
				Next

			End If

			Dim retList As Control() = DirectCast(al.ToArray(GetType(Control)), Control())

			Return retList

		End Function

		''' <summary>
		''' Populates the specified ArrayList with all the obejcts in the given container control.
		''' </summary>
		Private Shared Sub getAllControlsHelper(ByVal container As Control, ByVal al As ArrayList)
			' The container is added before its children, giving pre-order.
			al.Add(container)
			For Each ctr As Control In container.Controls
				getAllControlsHelper(ctr, al)
			Next
		End Sub

		''' <summary>
		''' Populates the specified List with all the obejcts in the given container control.
		''' </summary>
		Private Shared Sub getAllControlsHelper(ByVal container As Control, ByVal list As List(Of Control))
			list.Add(container)
			For Each ctr As Control In container.Controls
				getAllControlsHelper(ctr, list)
			Next
		End Sub

		Private Shared Function getControlFromName(ByVal parent As Control, ByVal controlName As String, ByVal index As Integer) As Control

			controlName = controlName & index

			For Each ctr As Control In parent.Controls
				If String.Compare(ctr.Name, controlName, True) = 0 Then Return ctr
			Next

			Return Nothing

		End Function

		'----------- ottiene una schermata di un form passato come argomento.
		Public Shared Function GetFormShot(ByVal form As System.Windows.Forms.Form) As Bitmap

			'Create a new bitmap.

			'gets the target locationof the form
			Dim loc As Point = form.Location

			' The bitmap has the form's outer size. The caller owns it and must dispose it.
			Dim bmpScreenshot As New Bitmap(form.Width, form.Height)

			form.DrawToBitmap(bmpScreenshot, New Rectangle(0, 0, bmpScreenshot.Width, bmpScreenshot.Height))

			Return bmpScreenshot

		End Function

		''' <summary>
		''' Captures only the primary screen, from the screen origin. The caller must dispose the
		''' bitmap.
		''' </summary>
		Public Shared Function GetScreenShot() As Bitmap

			'Create a new bitmap.
			Dim bmpScreenshot As New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
			'Create a graphics object with which
			'	to draw.
			Try
				Using grDrawTo As Graphics = Graphics.FromImage(bmpScreenshot)
					'Draw the screenshot with the
					'	copyfromscreen method.
					grDrawTo.CopyFromScreen(0, 0, 0, 0, bmpScreenshot.Size)
					'Dispose of the graphics object.
				End Using
			Catch
				bmpScreenshot.Dispose()
				Throw
			End Try

			Return bmpScreenshot

		End Function

		'per caricare le combo
		Public Shared Sub LoadComboBox(ByVal cmb As ComboBox, ByVal dt As DataTable, ByVal columnIndex As Integer)
			' Items are appended, never cleared first. An index past the last column adds nothing.
			If columnIndex < dt.Columns.Count Then
				Dim k As Integer
				For k = 0 To dt.Rows.Count - 1
					cmb.Items.Add(dt.Rows(k)(columnIndex))
				Next
			End If
		End Sub

		Public Shared Sub LoadComboBox(ByVal cmb As ComboBox, ByVal dt As DataTable)
			' Column 1 is the second column, so a single-column table adds nothing.
			LoadComboBox(cmb, dt, 1)
		End Sub

		Public Shared Sub LoadComboBox(ByVal cmb As ComboBox, ByVal s As Integer())
			Dim k As Integer
			For k = 0 To s.Length - 1
				cmb.Items.Add(s(k).ToString)
			Next
		End Sub

		Public Shared Sub LoadComboBox(ByVal cmb As ComboBox, ByVal s As String())
			Dim k As Integer
			For k = 0 To s.Length - 1
				cmb.Items.Add(s(k))
			Next
		End Sub

		'per settare le proprietà del dataSource ad una combo
		Public Shared Sub SetDataSourceCombo(ByVal cb As ComboBox, ByVal dt As DataTable)
			' The table needs at least two columns: the first supplies values, the second the
			' displayed text.
			cb.ValueMember = dt.Columns(0).ToString  'valore nascosto
			cb.DisplayMember = dt.Columns(1).ToString    'valore visibile
			cb.DataSource = dt     'il datasource è uguale al datatable
		End Sub

	End Class

	'torna una trasf. lineare del tipo y = mx+q
	Public Class LinearTransformation
		Private mM As Double
		Private mQ As Double

		''' <summary>
		''' Builds the line through (x0, y0) and (x1, y1). Mapping 0..100 to 32..212 gives m = 1.8
		''' and q = 32, so F(100) = 212. Equal x0 and x1 give an infinite or NaN slope rather than
		''' an error.
		''' </summary>
		Public Sub New(ByVal x0 As Double, ByVal x1 As Double, ByVal y0 As Double, ByVal y1 As Double)
			mM = (y1 - y0) / (x1 - x0)
			mQ = y0 - mM * x0
		End Sub

		''' <summary>
		''' The intercept comes first and the slope second.
		''' </summary>
		Public Sub New(ByVal q As Double, ByVal m As Double)
			mM = m
			mQ = q
		End Sub

		''' <summary>The y intercept</summary>
		Public ReadOnly Property Q() As Double
			Get
				Return mQ
			End Get
		End Property

		''' <summary>The Slope</summary>
		Public ReadOnly Property M() As Double
			Get
				Return mM
			End Get
		End Property

		Public Function F(ByVal x As Double) As Double
			Return Me.mQ + Me.mM * x
		End Function

		''' <summary>
		''' With a zero slope the result is infinite or NaN.
		''' </summary>
		Public Function Finv(ByVal y As Double) As Double
			Return (y - Me.mQ) / Me.mM
		End Function

	End Class

	Public NotInheritable Class MathUtils
		Private Sub New()
		End Sub

		''' <summary>
		''' Greatest common divisor
		''' </summary>
		Public Overloads Shared Function MCD(ByVal primo As Long, ByVal secondo As Long) As Long

			Dim a As Long

			primo = Math.Abs(primo)
			secondo = Math.Abs(secondo)

			a = primo Mod secondo

			Do While a > 0
				primo = secondo
				secondo = a
				a = primo Mod secondo
			Loop

			Return secondo
		End Function

		''' <summary>
		''' Least common multiple
		''' </summary>
		Public Overloads Shared Function MCM(ByVal primo As Long, ByVal secondo As Long) As Long
			' Dividing before multiplying keeps the intermediate value small: MCM(4, 6) = 6 * (4 \
			' 2) = 12. MCM(x, 0) throws through MCD, while MCM(0, x) returns 0.
			Return Math.Abs(secondo) * (Math.Abs(primo) \ MCD(primo, secondo))
		End Function

		''' <summary>
		''' Clamps value into the range, swapping reversed bounds, so Limits(10, 0, 15) returns 10.
		''' A NaN value fails both comparisons and is returned unchanged.
		''' </summary>
		Public Overloads Shared Function Limits(ByVal low As Double, ByVal high As Double, ByVal value As Double) As Double

			If low > high Then
				Dim appo As Double = high
				high = low
				low = appo
			End If

			If value < low Then
				Return low
			ElseIf value > high Then
				Return high
			Else
				Return value
			End If

		End Function

		''' <summary>
		''' The result is always one of the three arguments, so converting back from Double cannot
		''' overflow.
		''' </summary>
		Public Overloads Shared Function Limits(ByVal low As Single, ByVal high As Single, ByVal value As Single) As Single
			Return CSng(Limits(CDbl(low), CDbl(high), CDbl(value)))
		End Function

		Public Overloads Shared Function Limits(ByVal low As Integer, ByVal high As Integer, ByVal value As Integer) As Integer
			Return CInt(Limits(CDbl(low), CDbl(high), CDbl(value)))
		End Function

		''' <summary>
		''' Returns Integer, although the value always lies in the Short range.
		''' </summary>
		Public Overloads Shared Function Limits(ByVal low As Short, ByVal high As Short, ByVal value As Short) As Integer
			Return CShort(Limits(CDbl(low), CDbl(high), CDbl(value)))
		End Function

	End Class

End Namespace
