' Implements an on-screen keyboard control whose character keys take their captions from a
' per-language XML layout stored in the project resources. Setting the culture runs a fixed chain:
' load the layout into mDSLang, collect the numbered key buttons into mButtonsList, write their
' captions from the current Shift/Caps/AltGr state, then apply the visual style. Each pressed key
' raises SendKey and updates the text box behind TypedText, and modifier changes re-run
' setButtonsValue so captions always match the active layer. Any step that fails stops the chain
' and reports through ErrorLoading.
Imports System.ComponentModel

Namespace Controlli.VK
Public Class KeyboardControl
    ''' <summary>
    ''' The numbered key buttons are expected to be named btnCode1 to btnCode56 inside pnlKeyboard.
    ''' </summary>
    Private Const BUTTONS_NUMBER As Integer = 56
#Region " Private fields "
    ''' <summary>
    ''' A VB array bound of 56 gives indexes 0 to 56; index 0 stays unused, so slot i holds button
    ''' btnCode&lt;i&gt;. Slots stay Nothing when that button is absent.
    ''' </summary>
    Private mButtonsList(BUTTONS_NUMBER) As System.Windows.Forms.Button
    Private mDSLang As DocumentElement
    Private mIsRightToLeft As Boolean = False
    ''' <summary>
    ''' Starts as the invariant culture, which the constructor passes to changeLanguageSettings.
    ''' </summary>
    Private mKeyboardCulture As Globalization.CultureInfo = New Globalization.CultureInfo("")
    Private mHighlightColor As Color = Color.Yellow

    ' LAYOUT DI STILE
    Private mStyle As Styles = Styles.Standard
    Private mBackgroundImage As Image
    Private mBackgroundKeysColor As Color = Color.Transparent
    Private mForeKeysColor As Color = Color.Black

#End Region

#Region " Public enums "
    Public Enum Styles
        Standard
        System
        Custom
    End Enum
#End Region

#Region " Public events "
    Public Event ErrorLoading(ByVal msg As String)
    Public Event SendKey(ByVal c As Keys)
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Runs changeLanguageSettings after the designer has created the buttons, because it reads
    ''' them from pnlKeyboard. Any ErrorLoading raised here has no subscriber yet, so a load failure
    ''' is silent.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        changeLanguageSettings(mKeyboardCulture)

    End Sub
#End Region

#Region " Public properties "
    Public ReadOnly Property IsShift() As Boolean
        Get
            ' Caps Lock counts as Shift for every key, digits and punctuation included, because
            ' setButtonsValue only asks IsShift.
            Return (btnShift.Checked OrElse btnCaps.Checked)
        End Get
    End Property

    Public ReadOnly Property IsCaps() As Boolean
        Get
            Return btnCaps.Checked
        End Get
    End Property

    Public ReadOnly Property IsAltGr() As Boolean
        Get
            Return btnAltGr.Checked
        End Get
    End Property

    <DefaultValue(GetType(System.Globalization.CultureInfo), "")> _
    Public Property KeyboardCulture() As Globalization.CultureInfo
        Get
            Return mKeyboardCulture
        End Get

        Set(ByVal Value As Globalization.CultureInfo)
            ' Nothing is replaced by the thread's current culture, so changeLanguageSettings never
            ' gets a null culture.
            If Value Is Nothing Then Value = Globalization.CultureInfo.CurrentCulture
            mKeyboardCulture = Value
            changeLanguageSettings(mKeyboardCulture)
        End Set
    End Property

    <DefaultValue("")> _
    Public Property TypedText() As String
        Get
            Return txt.Text
        End Get

        Set(ByVal Value As String)
            txt.Text = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property TabKeyEnabled() As Boolean
        Get
            Return btnTab.Enabled
        End Get

        Set(ByVal Value As Boolean)
            btnTab.Enabled = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property CapsShiftKeyEnabled() As Boolean
        Get
            Return btnCaps.Enabled
        End Get

        Set(ByVal Value As Boolean)
            btnCaps.Enabled = Value
            btnShift.Enabled = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property BackspaceKeyEnabled() As Boolean
        Get
            Return btnBkspc.Enabled
        End Get

        Set(ByVal Value As Boolean)
            btnBkspc.Enabled = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property EnterKeyEnabled() As Boolean
        Get
            Return btnEnter.Enabled
        End Get

        Set(ByVal Value As Boolean)
            btnEnter.Enabled = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property EscKeyEnabled() As Boolean
        Get
            Return btnEsc.Enabled
        End Get

        Set(ByVal Value As Boolean)
            btnEsc.Enabled = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property AltGrKeyEnabled() As Boolean
        Get
            Return btnAltGr.Enabled
        End Get

        Set(ByVal Value As Boolean)
            btnAltGr.Enabled = Value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property CapsKeyPressed() As Boolean
        Get
            Return btnCaps.Checked
        End Get

        Set(ByVal Value As Boolean)
            btnCaps.Checked = Value
            btnCaps_Click(Nothing, Nothing)
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property ShiftKeyPressed() As Boolean
        Get
            Return btnShift.Checked
        End Get

        Set(ByVal Value As Boolean)
            btnShift.Checked = Value
            btnShift_Click(Nothing, Nothing)
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property AltGrKeyPressed() As Boolean
        Get
            Return btnAltGr.Checked
        End Get

        Set(ByVal Value As Boolean)
            btnAltGr.Checked = Value
            btnAltGr_Click(Nothing, Nothing)
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowInputTextBox() As Boolean
        Get
            Return pnlText.Visible
        End Get

        Set(ByVal Value As Boolean)
            pnlText.Visible = Value
        End Set
    End Property

    <DefaultValue(GetType(System.Windows.Forms.HorizontalAlignment), _
        "Right")> _
    Public Property InputTextBoxAlign() As HorizontalAlignment
        Get
            Return txt.TextAlign
        End Get

        Set(ByVal Value As HorizontalAlignment)
            txt.TextAlign = Value
        End Set
    End Property

    <DefaultValue(GetType(System.Drawing.Color), _
    "Yellow")> _
    Public Property HighlightColor() As System.Drawing.Color
        Get
            Return mHighlightColor
        End Get

        Set(ByVal Value As System.Drawing.Color)
            mHighlightColor = Value
        End Set
    End Property

    <DefaultValue(GetType(Styles), "Standard")> _
    Public Property Style() As Styles
        Get
            Return mStyle
        End Get

        Set(ByVal Value As Styles)
            mStyle = Value
            setButtonsStyle()
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property UseSystemPasswordChar() As Boolean
        Get
            Return txt.UseSystemPasswordChar
        End Get

        Set(ByVal Value As Boolean)
            txt.UseSystemPasswordChar = Value
        End Set
    End Property

    ''' <summary>
    ''' The image is kept in mBackgroundImage and never handed to the base control, so it shows only
    ''' on the keys, and only in Custom style.
    ''' </summary>
    Public Overrides Property BackgroundImage() As Image
        Get
            Return mBackgroundImage
        End Get

        Set(ByVal Value As Image)
            mBackgroundImage = Value
            setButtonsStyle()
        End Set
    End Property

    <Browsable(False), _
    EditorBrowsable(EditorBrowsableState.Never), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property BackgroundImageLayout() _
        As System.Windows.Forms.ImageLayout
        Get
            Return ImageLayout.Stretch
        End Get

        Set(ByVal value As System.Windows.Forms.ImageLayout)
            MyBase.BackgroundImageLayout = ImageLayout.Stretch
        End Set
    End Property

    <DefaultValue(GetType(System.Drawing.Color), "Transparent")> _
  Public Property BackgroundKeysColor() As System.Drawing.Color
        Get
            Return mBackgroundKeysColor
        End Get

        Set(ByVal Value As System.Drawing.Color)
            mBackgroundKeysColor = Value
            setButtonsStyle()
        End Set
    End Property

    <DefaultValue(GetType(System.Drawing.Color), "Black")> _
    Public Property ForeKeysColor() As System.Drawing.Color
        Get
            Return mForeKeysColor
        End Get

        Set(ByVal Value As System.Drawing.Color)
            mForeKeysColor = Value
            setButtonsStyle()
        End Set
    End Property
#End Region

#Region " Private methods "
    ''' <summary>
    ''' The Italian captions for Enter and Space are set only for "it" cultures; other cultures keep
    ''' whatever the keys already show. The result is True only when all four steps succeed, and it
    ''' stops at the first False. Each step has already raised ErrorLoading on failure.
    ''' </summary>
    Private Function changeLanguageSettings(ByVal cult As System.Globalization.CultureInfo) As Boolean
        If cult.Name.StartsWith("it") Then
            Me.btnEnter.Text = "INVIO"
            Me.btnSpace.Text = "SPAZIO"
        End If

        Dim bolRet As Boolean = True
        Dim lang As String = cult.TwoLetterISOLanguageName
        ' The resource for Icelandic is looked up under the name "_is" rather than "is".
        If lang = "is" Then lang = "_" & lang

        bolRet = loadLanguageSettings(lang)
        If Not bolRet Then
            Return False
        Else
            bolRet = createButtonsList()
            If Not bolRet Then
                Return False
            Else
                bolRet = setButtonsValue()
                If Not bolRet Then
                    Return False
                Else
                    bolRet = setButtonsStyle()
                    If Not bolRet Then
                        Return False
                    Else
                        Return bolRet
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Handlers are removed before they are added, so the repeated calls made on every culture
    ''' change leave exactly one handler of each kind per button. RemoveHandler does nothing when no
    ''' handler is attached.
    ''' </summary>
    Private Function createButtonsList() As Boolean
        Try
            Dim b As System.Windows.Forms.Button
            For i As Short = 1 To BUTTONS_NUMBER
                If Me.pnlKeyboard.Controls.ContainsKey("btnCode" & i.ToString) Then
                    b = CType(Me.pnlKeyboard.Controls.Item("btnCode" & i.ToString), System.Windows.Forms.Button)
                    b.SuspendLayout()
                    RemoveHandler b.Click, AddressOf btn_Click
                    RemoveHandler b.MouseEnter, AddressOf btn_MouseEnter
                    RemoveHandler b.MouseLeave, AddressOf btn_MouseLeave
                    AddHandler b.Click, AddressOf btn_Click
                    AddHandler b.MouseEnter, AddressOf btn_MouseEnter
                    AddHandler b.MouseLeave, AddressOf btn_MouseLeave
                    b.ResumeLayout()
                    mButtonsList(i) = b
                Else
                    mButtonsList(i) = Nothing
                End If
            Next
        Catch ex As Exception
            onErrorLoading(ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The layer is picked from the modifier state: Shift+AltGr uses AltGrShift, Shift alone uses
    ''' SymbolShift, AltGr alone uses AltGrNrml, and otherwise SymbolNrml is used. Tag stores the
    ''' code so btn_Click can emit it later.
    ''' </summary>
    Private Function setButtonsValue() As Boolean
        Try
            Dim keyValue As Short = CShort(0)
            Dim KbRow As DocumentElement.KbrdLayoutRow
            For i As Short = 1 To BUTTONS_NUMBER
                If Not mButtonsList(i) Is Nothing Then
                    ' If the layout has no row for this code, KbRow is Nothing, the next access
                    ' throws, and the exception is reported. The remaining buttons then keep their
                    ' old captions.
                    KbRow = mDSLang.KbrdLayout.FindByButtonCode(i)
                    If IsShift AndAlso IsAltGr Then
                        keyValue = KbRow.AltGrShift
                    ElseIf IsShift Then
                        keyValue = KbRow.SymbolShift
                    ElseIf IsAltGr Then
                        keyValue = KbRow.AltGrNrml
                    Else
                        keyValue = KbRow.SymbolNrml
                    End If
                    mButtonsList(i).Text = Char.ConvertFromUtf32(keyValue)
                    mButtonsList(i).Tag = keyValue
                    ' A code of 0 marks an unused key in this layer; it gets a "\0" caption and is
                    ' disabled so it cannot be typed.
                    mButtonsList(i).Enabled = (keyValue <> 0)
                End If
            Next

        Catch ex As Exception
            onErrorLoading(ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Covers the numbered keys plus the nine named special keys. btnAltGr, btnCaps and btnShift
    ''' have a Checked state, so they resolve to the CheckBox overload.
    ''' </summary>
    Private Function setButtonsStyle() As Boolean

        For i As Short = 1 To BUTTONS_NUMBER
            If Not mButtonsList(i) Is Nothing Then setButtonStyle(mButtonsList(i))
        Next
        setButtonStyle(btnAltGr)
        setButtonStyle(btnBkspc)
        setButtonStyle(btnCaps)
        setButtonStyle(btnCLR)
        setButtonStyle(btnEnter)
        setButtonStyle(btnEsc)
        setButtonStyle(btnShift)
        setButtonStyle(btnSpace)
        setButtonStyle(btnTab)

        Return True

    End Function

    ''' <summary>
    ''' Standard and System assign only FlatStyle, so image and colours left from an earlier Custom
    ''' setting remain on the control. Custom forces FlatStyle.Standard, as BackColor and
    ''' BackgroundImage are applied with that style.
    ''' </summary>
    Private Function setButtonStyle(ByVal btn As System.Windows.Forms.Button) As Boolean
        Select Case mStyle
            Case Styles.Standard
                btn.FlatStyle = FlatStyle.Standard
            Case Styles.System
                btn.FlatStyle = FlatStyle.System
            Case Styles.Custom
                btn.FlatStyle = FlatStyle.Standard
                btn.BackgroundImage = mBackgroundImage
                btn.BackgroundImageLayout = ImageLayout.Stretch
                btn.BackColor = mBackgroundKeysColor
                btn.ForeColor = mForeKeysColor
        End Select

        Return True
    End Function

    Private Function setButtonStyle(ByVal chk As System.Windows.Forms.CheckBox) As Boolean
        Select Case mStyle
            Case Styles.Standard
                chk.FlatStyle = FlatStyle.Standard
            Case Styles.System
                chk.FlatStyle = FlatStyle.System
            Case Styles.Custom
                chk.FlatStyle = FlatStyle.Standard
                chk.BackgroundImage = mBackgroundImage
                chk.BackgroundImageLayout = ImageLayout.Stretch
                chk.BackColor = mBackgroundKeysColor
                chk.ForeColor = mForeKeysColor
        End Select

        Return True
    End Function

    ''' <summary>
    ''' The resource holds the layout XML as a byte array; an unknown language falls back to the
    ''' "it" layout. If that is missing too, the null array makes the MemoryStream constructor
    ''' throw, which is caught and reported as a load failure.
    ''' </summary>
    Private Function loadLanguageSettings(ByVal lang As String) As Boolean
        Try
            Dim res As System.Resources.ResourceManager = My.Resources.lang.ResourceManager
            Dim l As Object = res.GetObject(lang)
            If l Is Nothing Then l = res.GetObject("it")
            Dim ms As New System.IO.MemoryStream(CType(l, Byte()))
            If mDSLang Is Nothing Then
                mDSLang = New DocumentElement
            End If
            ' Clearing the reused dataset drops rows from the previous language before the new XML
            ' is merged in.
            mDSLang.Clear()

            mDSLang.ReadXml(ms, XmlReadMode.InferSchema)
            If Not mDSLang Is Nothing AndAlso Not mDSLang.KbrdData Is Nothing Then
                Dim IsRightToLeftRow As DocumentElement.KbrdDataRow = _
                    mDSLang.KbrdData.FindByKey("IsRightToLeft")
                If Not IsRightToLeftRow Is Nothing Then
                    ' mIsRightToLeft keeps its previous value when the layout has no IsRightToLeft
                    ' row.
                    mIsRightToLeft = CBool(IsRightToLeftRow.Value)
                End If
            End If
        Catch ex As Exception
            onErrorLoading(ex.Message)
            Return False
        End Try
        Return True
    End Function

    Private Sub onErrorLoading(ByVal msg As String)
        RaiseEvent ErrorLoading(msg)
    End Sub

    ''' <summary>
    ''' The Tag code is raised as a Keys value with the same number, so "A" (65) arrives as 65, and
    ''' it is also appended to TypedText as a character. Shift and AltGr act as one-shot modifiers:
    ''' both are released after a key.
    ''' </summary>
    Private Sub btn_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs)

        onSendKey(CType(CType(sender, System.Windows.Forms.Button).Tag, System.Windows.Forms.Keys))
        TypedText &= Char.ConvertFromUtf32(CType(CType(sender, System.Windows.Forms.Button).Tag, Integer))
        ' Captions need rebuilding only if the layer actually changes. Example: with Shift on and
        ' Caps off, pressing a key releases Shift, so captions return to SymbolNrml. With Caps on,
        ' Shift cannot also be checked, so the layer stays unchanged unless AltGr was on.
        Dim bolUpdateCaption As Boolean = ((btnShift.Checked AndAlso Not btnCaps.Checked) _
            OrElse btnAltGr.Checked)
        btnShift.Checked = False
        btnAltGr.Checked = False
        If bolUpdateCaption Then setButtonsValue()

    End Sub

    Private Sub onSendKey(ByVal c As Keys)
        RaiseEvent SendKey(c)
    End Sub

    Private Sub btn_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnTab.MouseEnter, btnSpace.MouseEnter, btnCaps.MouseEnter, btnShift.MouseEnter, _
        btnAltGr.MouseEnter, btnCLR.MouseEnter, btnBkspc.MouseEnter, btnEnter.MouseEnter, btnEsc.MouseEnter
        ' The highlight is applied only in Custom style, where BackColor is under this control's
        ' management.
        Select Case mStyle
            Case Styles.Standard, Styles.System
            Case Styles.Custom
                CType(sender, System.Windows.Forms.Control).BackColor = mHighlightColor
        End Select
    End Sub

    Private Sub btn_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnTab.MouseLeave, btnSpace.MouseLeave, btnCaps.MouseLeave, btnShift.MouseLeave, _
        btnAltGr.MouseLeave, btnCLR.MouseLeave, btnBkspc.MouseLeave, btnEnter.MouseLeave, btnEsc.MouseLeave

        Select Case mStyle
            Case Styles.Standard, Styles.System
            Case Styles.Custom
                ' Restores the Custom key colour, matching what setButtonStyle assigned.
                CType(sender, System.Windows.Forms.Control).BackColor = mBackgroundKeysColor
        End Select
    End Sub

    Private Sub btnAltGr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAltGr.Click
        setButtonsValue()
    End Sub

    Private Sub btnShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShift.Click
        ' Shift and Caps are kept exclusive. When Shift turns on while Caps is on, Caps is
        ' released but IsShift stays True, so the shifted captions already shown remain correct
        ' without a refresh.
        If btnShift.Checked AndAlso btnCaps.Checked Then
            btnCaps.Checked = False
        Else
            setButtonsValue()
        End If
    End Sub

    Private Sub btnCaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaps.Click
        If btnCaps.Checked AndAlso btnShift.Checked Then
            btnShift.Checked = False
        Else
            setButtonsValue()
        End If
    End Sub

    Private Sub btnBkspc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBkspc.Click
        ' Keys.Back is raised even when the text is empty; only the local text edit is guarded.
        onSendKey(Keys.Back)
        If TypedText.Length > 0 Then
            ' Removes exactly one character from the end, e.g. "abc" becomes "ab".
            TypedText = TypedText.Remove(TypedText.Length - 1, 1)
        End If
    End Sub

    Private Sub btnCLR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCLR.Click
        onSendKey(Keys.Clear)
        TypedText = String.Empty
    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        onSendKey(Keys.Enter)
    End Sub

    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        onSendKey(Keys.Escape)
    End Sub

    Private Sub btnTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTab.Click
        onSendKey(Keys.Tab)
        ' The tab character is added to the typed text as well as sent as Keys.Tab.
        TypedText &= vbTab
    End Sub

    Private Sub btnSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpace.Click
        onSendKey(Keys.Space)
        TypedText &= " "
    End Sub
#End Region

End Class
End Namespace
