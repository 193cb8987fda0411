' A virtual numeric keypad that turns clicks on its keys into Keys values raised through the
' SendKey event, leaving any handler to decide what to do with them. Each digit key carries its
' Keys value in Tag, which setButtonsValue rewrites from the num-lock check state: NumPad0 to
' NumPad9 when checked, navigation keys when not. The operator, Enter and Delete keys always send
' fixed values. Style, BackgroundImage, BackgroundKeysColor and ForeKeysColor all feed
' setButtonsStyle, which restyles every key, while the mouse handlers highlight the key under the
' pointer and checkDim pins the control to the size of its key grid.
Imports System.ComponentModel

Namespace Controlli.VK
Public Class NumPadControl

#Region "[EVENTS AND METHODS]"
    Public Delegate Sub SendKeyEventHandler(ByVal c As Keys)
    Public Event SendKey As SendKeyEventHandler

    ''' <summary>
    ''' With no subscriber attached, RaiseEvent does nothing, so a click simply has no effect.
    ''' </summary>
    Private Sub onSendKey(ByVal c As Keys)
        RaiseEvent SendKey(c)
    End Sub
#End Region

#Region "[FIELDS]"
    ''' <summary>
    ''' Digit captions use this size, while key names such as Home or Insert use the smaller
    ''' FONT_SIZE_FUNCTION so they fit on the key.
    ''' </summary>
    Private Const FONT_SIZE_NUMPAD As Integer = 10
    Private Const FONT_SIZE_FUNCTION As Integer = 8
    Private mHighlightColor As Color = Color.Yellow
    Private mStyle As Styles = Styles.Standard
    Private mBackgroundImage As Image
    Private mBackgroundKeysColor As Color = Color.Transparent
    Private mForeKeysColor As Color = Color.Black
    Private mShowInputTextBox As Boolean = True
#End Region

#Region "[ENUMS]"
    Public Enum Styles
        Standard
        System
        Custom
    End Enum
#End Region

#Region "[CONSTRUCTOR]"
    ''' <summary>
    ''' The initial Checked state of the num-lock key, as set in the designer, decides whether the
    ''' digit keys start as NumPad digits or as navigation keys.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        setButtonsValue()
        setButtonsStyle()
    End Sub
#End Region

#Region "[PUBLIC PROPERTIES]"
    <DefaultValue(True)> _
    Public Property NumLockEnabled() As Boolean
        Get
            ' Disabling the num-lock key stops its Click from firing, so the digit keys keep
            ' whatever mapping they had when it was disabled.
            Return Me.btnBlocNum.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.btnBlocNum.Enabled = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "Yellow")> _
    Public Property HighlightColor() As Color
        Get
            Return mHighlightColor
        End Get
        Set(ByVal value As Color)
            mHighlightColor = value
        End Set
    End Property

    <DefaultValue(GetType(Styles), "Standard")> _
    Public Property Style() As Styles
        Get
            Return mStyle
        End Get
        Set(ByVal value As Styles)
            mStyle = value

            'Verifica e imposta lo stile di ogni pulsante
            setButtonsStyle()
        End Set
    End Property

    ''' <summary>
    ''' The image is stored only in mBackgroundImage and is not passed to the base class, so it is
    ''' painted on the keys in Custom style rather than behind the control.
    ''' </summary>
    Public Overrides Property BackgroundImage() As Image
        Get
            Return mBackgroundImage
        End Get
        Set(ByVal value As Image)
            mBackgroundImage = value

            'Verifica e imposta lo stile di ogni pulsante
            setButtonsStyle()
        End Set
    End Property

    ''' <summary>
    ''' The layout is always Stretch: the getter ignores the base value and the setter discards its
    ''' argument, and the attributes hide the property from the designer and from serialization.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property BackgroundImageLayout() As Windows.Forms.ImageLayout
        Get
            Return ImageLayout.Stretch
        End Get
        Set(ByVal value As Windows.Forms.ImageLayout)
            MyBase.BackgroundImageLayout = ImageLayout.Stretch
        End Set
    End Property

    <DefaultValue(GetType(Color), "Transparent")> _
    Public Property BackgroundKeysColor() As Color
        Get
            Return mBackgroundKeysColor
        End Get
        Set(ByVal value As Color)
            mBackgroundKeysColor = value

            'Verifica e imposta lo stile di ogni pulsante
            setButtonsStyle()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Black")> _
    Public Property ForeKeysColor() As Color
        Get
            Return mForeKeysColor
        End Get
        Set(ByVal value As Color)
            mForeKeysColor = value

            'Verifica e imposta lo stile di ogni pulsante
            setButtonsStyle()
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowInputTextBox() As Boolean
        Get
            Return mShowInputTextBox
        End Get
        Set(ByVal value As Boolean)
            ' Hiding the panel changes the height the control needs, so checkDim is called to
            ' resize it at once.
            mShowInputTextBox = value
            Me.pnlText.Visible = value
            Me.Invalidate()
            checkDim()
        End Set
    End Property

    <DefaultValue(GetType(HorizontalAlignment), "Right")>
    Public Property InputTextBoxAlign() As HorizontalAlignment
        Get
            Return Me.txt.TextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            Me.txt.TextAlign = value
        End Set
    End Property

#End Region

#Region "[PRIVATE METHODS]"
    ''' <summary>
    ''' This runs from the constructor and again on every num-lock click, which is why
    ''' setButtonValue has to guard against attaching its handlers twice; the result is always True.
    ''' </summary>
    Private Function setButtonsValue() As Boolean
        'Associa ad ogni numero il tag Keys numerico (NumPad0 - NumPad9) oppure (Ins,End,Down,PageDown,Left,None,Right,Home,Up,PageUp)
        'Associa ad ogni operatore il tag Keys associato
        'Associa ad ogni funzione il tag Keys associato
        If (btnBlocNum.Checked) Then
            'btn0 (tasto 96) - btn9 (105)
            setButtonValue(btn0, Keys.NumPad0)
            setButtonValue(btn1, Keys.NumPad1)
            setButtonValue(btn2, Keys.NumPad2)
            setButtonValue(btn3, Keys.NumPad3)
            setButtonValue(btn4, Keys.NumPad4)
            setButtonValue(btn5, Keys.NumPad5)
            setButtonValue(btn6, Keys.NumPad6)
            setButtonValue(btn7, Keys.NumPad7)
            setButtonValue(btn8, Keys.NumPad8)
            setButtonValue(btn9, Keys.NumPad9)
        Else
            'btn0 (tasto 45) - btn9 (33)
            setButtonValue(btn0, Keys.Insert)
            setButtonValue(btn1, Keys.End)
            setButtonValue(btn2, Keys.Down)
            setButtonValue(btn3, Keys.PageDown)
            setButtonValue(btn4, Keys.Left)
            setButtonValue(btn5, Keys.None)
            setButtonValue(btn6, Keys.Right)
            setButtonValue(btn7, Keys.Home)
            setButtonValue(btn8, Keys.Up)
            setButtonValue(btn9, Keys.PageUp)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The Tag set here is what btnNum_Click later sends, so the caption and the sent key always
    ''' come from the same value.
    ''' </summary>
    Private Sub setButtonValue(ByRef button As Button, ByVal value As Keys)
        'Associare il valore passato al tag
        button.Tag = value

        'Verificare il contenuto che è stato passato, se è numerico rimuoverne il 48 e impostare il font Size a 10 (altrimenti è affetto dall'effetto antialising)
        Dim oldFont As Font = button.Font
        ' Keys.None is given only to btn5 when num lock is off, so that key has no caption and a
        ' click on it sends Keys.None.
        If (value = 0) Then
            button.Text = String.Empty
        ElseIf (value >= Keys.NumPad0) AndAlso (value <= Keys.NumPad9) Then
            ' Subtracting 48 turns a NumPad code into the character code of its digit, e.g.
            ' Keys.NumPad7 (103) minus 48 gives 55, which is the character "7".
            button.Text = Char.ConvertFromUtf32(Math.Abs(value - 48))
            button.Font = New Font(button.Font.FontFamily.Name, FONT_SIZE_NUMPAD, button.Font.Style)
        Else
            ' Other keys show their enum name, e.g. Keys.Home shows "Home".
            button.Text = [Enum].GetName(GetType(Keys), value)
            button.Font = New Font(button.Font.FontFamily.Name, FONT_SIZE_FUNCTION, button.Font.Style)
        End If
        ' The old font is disposed only if it is neither the new font nor the parent's font,
        ' because the parent may still be using a font that the key inherited from it.
        If (button.Parent IsNot Nothing AndAlso oldFont IsNot button.Font AndAlso oldFont IsNot button.Parent.Font) Then oldFont.Dispose()

        'Impostare gli eventi per ogni pulsante (il removehandler è per evitare di associare gli eventi due volte allo stesso controllo)
        RemoveHandler button.MouseEnter, AddressOf btn_MouseEnter
        RemoveHandler button.MouseLeave, AddressOf btn_MouseLeave
        AddHandler button.MouseEnter, AddressOf btn_MouseEnter
        AddHandler button.MouseLeave, AddressOf btn_MouseLeave
    End Sub

    Private Function setButtonsStyle() As Boolean
        'Impostare lo stile al controllo in questione
        setButtonStyle(btn0)
        setButtonStyle(btn1)
        setButtonStyle(btn2)
        setButtonStyle(btn3)
        setButtonStyle(btn4)
        setButtonStyle(btn5)
        setButtonStyle(btn6)
        setButtonStyle(btn7)
        setButtonStyle(btn8)
        setButtonStyle(btn9)
        ' The num-lock key has a Checked state, so this call resolves to the CheckBox overload of
        ' setButtonStyle.
        setButtonStyle(btnBlocNum)
        setButtonStyle(btnCanc)
        setButtonStyle(btnDecimalSeparator)
        setButtonStyle(btnDiv)
        setButtonStyle(btnEnter)
        setButtonStyle(btnMinus)
        setButtonStyle(btnMult)
        setButtonStyle(btnPlus)

        Return True
    End Function

    ''' <summary>
    ''' Standard and System reset BackColor and ForeColor to Color.Empty (New Color), which lets the
    ''' key fall back to its default colours; only Custom applies the control's image and key
    ''' colours.
    ''' </summary>
    Private Function setButtonStyle(ByVal btn As Button) As Boolean
        Select Case mStyle
            Case Styles.Standard
                btn.FlatStyle = FlatStyle.Standard
                btn.BackgroundImage = Nothing
                btn.BackColor = New Color
                btn.ForeColor = New Color
            Case Styles.System
                btn.FlatStyle = FlatStyle.System
                btn.BackgroundImage = Nothing
                btn.BackColor = New Color
                btn.ForeColor = New Color
            Case Styles.Custom
                btn.FlatStyle = FlatStyle.Standard
                btn.BackgroundImage = mBackgroundImage
                btn.BackgroundImageLayout = ImageLayout.Stretch
                btn.BackColor = mBackgroundKeysColor
                btn.ForeColor = mForeKeysColor
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Same rules as the Button overload, repeated because the num-lock key is a CheckBox.
    ''' </summary>
    Private Function setButtonStyle(ByVal chk As CheckBox) As Boolean
        Select Case mStyle
            Case Styles.Standard
                chk.FlatStyle = FlatStyle.Standard
                chk.BackgroundImage = Nothing
                chk.BackColor = New Color
                chk.ForeColor = New Color
            Case Styles.System
                chk.FlatStyle = FlatStyle.System
                chk.BackgroundImage = Nothing
                chk.BackColor = New Color
                chk.ForeColor = New Color
            Case Styles.Custom
                chk.FlatStyle = FlatStyle.Standard
                chk.BackgroundImage = mBackgroundImage
                chk.BackgroundImageLayout = ImageLayout.Stretch
                chk.BackColor = mBackgroundKeysColor
                chk.ForeColor = mForeKeysColor
        End Select
        Return True
    End Function

#End Region

#Region "[EVENT HANDLER]"
    Private Sub btnEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        onSendKey(Keys.Enter)
    End Sub

    Private Sub btnCanc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCanc.Click
        onSendKey(Keys.Delete)
    End Sub

    Private Sub btnDiv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDiv.Click
        onSendKey(Keys.Divide)
    End Sub

    Private Sub btnMult_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMult.Click
        onSendKey(Keys.Multiply)
    End Sub

    Private Sub btnMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinus.Click
        onSendKey(Keys.Subtract)
    End Sub

    Private Sub btnPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlus.Click
        onSendKey(Keys.Add)
    End Sub

    Private Sub btnDecimalSeparator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDecimalSeparator.Click
        onSendKey(Keys.Decimal)
    End Sub

    ''' <summary>
    ''' Reapplies the digit mapping after the click has toggled the check state, swapping the
    ''' captions, fonts and Tags of all ten digit keys.
    ''' </summary>
    Private Sub btnBlocNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlocNum.Click
        setButtonsValue()
    End Sub

    Private Sub btnNum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn0.Click, btn1.Click, btn2.Click, btn3.Click, btn4.Click, btn5.Click, btn6.Click, btn7.Click, btn8.Click, btn9.Click
        ' Tag holds a Keys value, so the digit key sends either a NumPad digit or a navigation
        ' key, depending on the num-lock state when the tag was last set.
        onSendKey(CInt(DirectCast(sender, Button).Tag))
    End Sub

    ''' <summary>
    ''' The highlight colour replaces the key's back colour in every style, and btn_MouseLeave then
    ''' restores it according to the current style.
    ''' </summary>
    Private Sub btn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlocNum.MouseEnter, btnCanc.MouseEnter, btnDecimalSeparator.MouseEnter, btnDiv.MouseEnter, btnEnter.MouseEnter, btnMinus.MouseEnter, btnMult.MouseEnter, btnPlus.MouseEnter
        Select Case mStyle
            Case Styles.Standard, Styles.System
                'Usare il colore selezionato
                DirectCast(sender, Control).BackColor = mHighlightColor

            Case Styles.Custom
                DirectCast(sender, Control).BackColor = mHighlightColor
        End Select
    End Sub

    ''' <summary>
    ''' Leaving a key restores its colour: in Standard and System it is reset to the default, and in
    ''' Custom it returns to the chosen key colour.
    ''' </summary>
    Private Sub btn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlocNum.MouseLeave, btnCanc.MouseLeave, btnDecimalSeparator.MouseLeave, btnDiv.MouseLeave, btnEnter.MouseLeave, btnMinus.MouseLeave, btnMult.MouseLeave, btnPlus.MouseLeave
        Select Case mStyle
            Case Styles.Standard, Styles.System
                'Usare il colore predefinito
                DirectCast(sender, Control).BackColor = New Color

            Case Styles.Custom
                DirectCast(sender, Control).BackColor = mBackgroundKeysColor
        End Select
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        checkDim()
    End Sub

    Private Sub checkDim()
        ' Any resize snaps back to the size of the keys: 226x308 as designed with the input box,
        ' 226x282 when the 26-pixel text panel is hidden; measured from the keys, so that it follows
        ' the scaling to the screen's font. Setting the same size again raises no further resize,
        ' so OnResize does not loop.
        Dim h As Integer = btnEnter.Bottom + btnBlocNum.Top
        If (mShowInputTextBox) Then h += Me.pnlText.Height
        Me.Size = New Size(btnEnter.Right + btnBlocNum.Left, h)
    End Sub

#End Region

End Class
End Namespace
