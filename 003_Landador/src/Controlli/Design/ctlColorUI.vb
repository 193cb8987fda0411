' Hosts the drop-down shown by ColorEditor: a tab control holding a palette panel and a list of
' standard colors. The list is filled once in the constructor. Each edit calls Start with the
' current value, which picks a tab and preselects the color. A click, Enter or a palette pick
' stores the chosen color in mValue and closes the drop-down, so ColorEditor can read Value before
' calling End. F2 also closes it and raises the ShowDialog flag.
Imports System.Windows.Forms.Design
Imports Landador.Controlli.Drawing
Imports Landador.Extensions

Namespace Controlli.Design
  Partial Public Class ctlColorUI
    Private mEditor As ColorEditor
    Private mService As IWindowsFormsEditorService
    Private mValue As Object
    Private mStandardColors As List(Of Color)
    ''' <summary>
    ''' A list box that treats Return as an input key, so Enter reaches a KeyDown handler instead of
    ''' being consumed as a dialog key.
    ''' </summary>
    Private Class ColorEditorListBox
      Inherits ListBox

      Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Return Then
          Return True
        End If
        Return MyBase.IsInputKey(keyData)
      End Function
    End Class

    Private mPixelFactor As Double = 1
    ''' <summary>
    ''' False until the first DrawItem fixes the item height; it is reset when the list font
    ''' changes.
    ''' </summary>
    Private mHeightSet As Boolean
    Private mGraphicWidth As Integer = 22
    ''' <summary>
    ''' Guards panel_ColorChanged so that color changes raised during construction neither store a
    ''' value nor close the drop-down.
    ''' </summary>
    Private mInitDone As Boolean

    Public Sub New(ByVal editor As ColorEditor)
      mEditor = editor

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      addColor()
      adjustListBoxItemHeight()

      mInitDone = True
    End Sub
    Private Sub adjustListBoxItemHeight()
      lbStandard.ItemHeight = Me.Font.Height + 2
    End Sub
    Private Sub adjustColorUIHeight()
      ' Set the size, which drops down highlight the ColorValueUITypeEditor.
      Dim iColorUISize As Size = panel.Size
      Dim rect As Rectangle = tc.GetTabRect(0)
      ' The control takes the panel size plus the tab header height plus a 14 pixel margin. For
      ' example, a 200x150 panel with a 20 pixel header gives 214x184. The tab control is then
      ' stretched to match.
      Me.Size = New Size(iColorUISize.Width + 14, iColorUISize.Height + rect.Height + 14)
      tc.Size = Me.Size
    End Sub
    Private Sub addColor()
      Dim c As Color
      mStandardColors = Colors.GetListOfColors(ColorScheme.Standard, False)
      Colors.SortColors(mStandardColors, ColorOrder.StandardColor)
      For Each c In mStandardColors
        lbStandard.Items.Add(c)
      Next c
    End Sub

    Public Sub Start(ByVal service As IWindowsFormsEditorService, ByVal value As Object)
      mService = service
      mValue = value

      adjustColorUIHeight()

      ' A value that is Nothing or not a Color leaves the tab selection as it was.
      If (mValue IsNot Nothing) AndAlso (TypeOf mValue Is Color) Then
        Dim thisColor As Color = CType(mValue, Color)
        Dim tp As TabPage = tpPalette

        panel.Color = thisColor
        ' If the panel does not read back the assigned color, the standard list is searched. A
        ' match is selected and its tab shown; otherwise the palette tab is shown.
        If panel.Color <> thisColor Then
          For i As Integer = 0 To mStandardColors.Count - 1
            If mStandardColors.Item(i).Equals(thisColor) Then
              lbStandard.SelectedItem = thisColor
              tp = tpStandard
              Exit For
            End If
          Next i
        End If

        tc.SelectedTab = tp
      End If
    End Sub
    Public Sub [End]()
      mService = Nothing
      mValue = Nothing
    End Sub

    Public ReadOnly Property Value() As Object
      Get
        Return mValue
      End Get
    End Property

    Private Sub tc_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles tc.GotFocus
      Dim page As TabPage = tc.SelectedTab
      If page IsNot Nothing AndAlso page.Controls.Count > 0 Then
        page.Controls(0).Focus()
      End If
    End Sub
    Private Sub tc_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tc.SelectedIndexChanged
      Dim page As TabPage = tc.SelectedTab
      If page IsNot Nothing AndAlso page.Controls.Count > 0 Then
        page.Controls(0).Focus()
      End If
    End Sub

    Private Sub lbStandard_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lbStandard.DrawItem
      Dim lstBox As ListBox = CType(sender, ListBox)
      Dim item As Object = lstBox.Items(e.Index)

      If Not mHeightSet Then
        lstBox.ItemHeight = lstBox.Font.Height
        mHeightSet = True
      End If

      Dim g As Graphics = e.Graphics
      e.DrawBackground()
      ' The swatch is painted by ColorEditor's PaintValue through the base overload, inset 2
      ' pixels and outlined in the window text color. The color's localized name is drawn 4 pixels
      ' to its right.
      mEditor.PaintValue(
            item, g,
            New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, mGraphicWidth, e.Bounds.Height - 4))
      g.DrawRectangle(
          SystemPens.WindowText,
          New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2,
                        mGraphicWidth - 1, e.Bounds.Height - 4 - 1))

      Dim sbrush As New SolidBrush(e.ForeColor)
      g.DrawString(CType(item, Color).LocalizedName, Me.Font, sbrush, e.Bounds.X + mGraphicWidth + 4, e.Bounds.Y)
      sbrush.Dispose()
    End Sub
    Private Sub lbStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbStandard.Click
      Dim lstBox As ListBox = CType(sender, ListBox)

      If lstBox.SelectedItem IsNot Nothing Then
        mValue = CType(lstBox.SelectedItem, Color)
      End If

      ' Closes even when nothing is selected; in that case mValue keeps the value passed to Start.
      mService.CloseDropDown()
    End Sub
    Private Sub panel_ColorChanged(ByVal sender As Object, ByVal e As ColorChangedEventArgs) Handles panel.ColorChanged
      Dim kc As Color
      If mInitDone Then
        ' A color that matches a known color is stored as that known color, as Colors.IsKnownColor
        ' returns it in kc.
        If Colors.IsKnownColor(e.Color, kc, False) Then
          mValue = kc
        Else
          mValue = e.Color
        End If
        mService.CloseDropDown()
      End If
    End Sub

    Private Sub lbStandard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbStandard.KeyDown
      If e.KeyCode = Keys.Return Then
        lbStandard_Click(sender, EventArgs.Empty)
      End If
    End Sub
    Private Sub lbStandard_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbStandard.FontChanged
      mHeightSet = False
    End Sub
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
      MyBase.OnFontChanged(e)
      adjustListBoxItemHeight()
      adjustColorUIHeight()
    End Sub
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
      MyBase.OnGotFocus(e)
      ' Moves focus to the first control of the selected tab when the drop-down gains focus.
      tc_SelectedIndexChanged(Me, EventArgs.Empty)
    End Sub
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
      ' Plain Tab moves forward through the tabs and Shift+Tab moves backward. Adding count before
      ' subtracting keeps the index non-negative, so with 3 tabs, Shift+Tab from tab 0 gives
      ' (0+3-1) Mod 3 = 2.
      If (keyData And (Keys.Alt Or Keys.Control)) = 0 AndAlso (keyData And Keys.KeyCode) = Keys.Tab Then
        Dim shiftPressed As Boolean = ((keyData And Keys.Shift) = 0)
        Dim index As Integer = tc.SelectedIndex
        If index <> -1 Then
          Dim count As Integer = tc.TabPages.Count
          If Not shiftPressed Then
            index = ((index + count) - 1) Mod count
          Else
            index = (index + 1) Mod count
          End If
          tc.SelectedTab = tc.TabPages(index)
          Return True
        End If
      End If
      ' F2 closes the drop-down and records the request in mShowDialog, which ColorEditor exposes
      ' through its own ShowDialog property.
      If (keyData = Keys.F2) Then
        mService.CloseDropDown()
        mShowDialog = True
      End If
      Return MyBase.ProcessDialogKey(keyData)
    End Function
    Private mShowDialog As Boolean

    Public ReadOnly Property ShowDialog As Boolean
      Get
        Return mShowDialog
      End Get
    End Property
  End Class
End Namespace
