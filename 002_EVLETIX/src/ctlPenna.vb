Imports Landador.Controlli

''' <summary>
''' One pen row of a trend: shown or not, colour, channel, scale and offset of the centred
''' normalisation, begin and end of the channel's scale, value at the cursor, remove button.
''' Every change the trend must redraw raises TextChanged.
''' </summary>
Public Class ctlPenna
    Inherits UserControl

    ''' <summary>
    ''' Colours handed out by Index, wrapping over the ten entries: pen 2 gets Green and pen 12 gets
    ''' Colori(12 Mod 10) = Colori(2), Green again.
    ''' </summary>
    Private Shared ReadOnly Colori() As Color = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Magenta, Color.DarkCyan, Color.Brown, Color.Olive, Color.Purple, Color.Black}

    Private WithEvents chkVisibile As New CheckBox With {.Checked = True, .Bounds = New Rectangle(4, 2, 16, 16)}
    Private WithEvents btnColore As New Button With {.Bounds = New Rectangle(22, 1, 18, 18), .FlatStyle = FlatStyle.Flat}
    Friend WithEvents cmbPenna As New ComboBox With {.Bounds = New Rectangle(42, 0, 140, 20), .DropDownStyle = ComboBoxStyle.DropDownList, .BindingContext = New BindingContext}
    Friend WithEvents txtScale As New RegExTextBox2 With {.BorderStyle = BorderStyle.FixedSingle, .Bounds = New Rectangle(186, 0, 55, 20), .Text = "100"}
    Friend WithEvents txtOffset As New RegExTextBox2 With {.BorderStyle = BorderStyle.FixedSingle, .Bounds = New Rectangle(243, 0, 55, 20), .Text = "0"}
    Private lblInizio As New Label With {.Bounds = New Rectangle(300, 3, 60, 16)}
    Private lblFondo As New Label With {.Bounds = New Rectangle(362, 3, 60, 16)}
    Friend lblCursorValue As New Label With {.Bounds = New Rectangle(424, 3, 70, 16)}
    Private WithEvents btnRimuovi As New Button With {.Bounds = New Rectangle(496, 0, 24, 20), .Text = "X", .Padding = Padding.Empty, .Font = New Font(FontFamily.GenericSansSerif, 6)}
    ''' <summary>
    ''' -1 means no index given yet; the Index setter picks a colour only while this is negative.
    ''' </summary>
    Private mIndex As Integer = -1
    ''' <summary>
    ''' While True, the combo's SelectedValueChanged does not call aggiorna, so a reload or a chosen
    ''' channel redraws once, at the end of SetCanale, and not once for each step.
    ''' </summary>
    Private mCarica As Boolean

    Public Event ToRemove As EventHandler

    Public Sub New()
        Size = New Size(522, 20)
        ' Accepts an optional minus, digits and an optional decimal part after "." or ",": "-1,5"
        ' and "2.25" pass, "1." and ".5" do not.
        txtScale.Pattern = "^-?\d+([.,]\d+)?$"
        txtOffset.Pattern = txtScale.Pattern
        ' Display and value are both the channel's Name, so SelectedValue is the name string that
        ' Canale returns and SetCanale matches.
        cmbPenna.DisplayMember = "Name"
        cmbPenna.ValueMember = "Name"
        Controls.AddRange(New Control() {chkVisibile, btnColore, cmbPenna, txtScale, txtOffset, lblInizio, lblFondo, lblCursorValue, btnRimuovi})
    End Sub

    ''' <param name="owner">The trend that holds the pen.</param>
    Public Sub New(ByVal owner As TrendControl)
        ' The owner is not kept; this constructor only chains to the one without arguments.
        Me.New()
    End Sub

    ''' <summary>Position in the trend's pen list; the first one given also picks the pen's colour.</summary>
    Public Property Index As Integer
        Get
            Return mIndex
        End Get
        Set(ByVal value As Integer)
            ' Only the first index sets the colour. Index must therefore be given before Setting,
            ' or it overwrites a loaded colour.
            If mIndex < 0 Then btnColore.BackColor = Colori(value Mod Colori.Length)
            mIndex = value
        End Set
    End Property

    Public Property Checked As Boolean
        Get
            Return chkVisibile.Checked
        End Get
        Set(ByVal value As Boolean)
            chkVisibile.Checked = value
        End Set
    End Property

    Public ReadOnly Property Colore As Color
        Get
            Return btnColore.BackColor
        End Get
    End Property

    Public ReadOnly Property Canale As String
        Get
            ' With no selection SelectedValue is Nothing, and Canale returns an empty string.
            Return If(cmbPenna.SelectedValue, String.Empty).ToString
        End Get
    End Property

    Private ReadOnly Property canaleScelto As ChannelTable
        Get
            Return TryCast(cmbPenna.SelectedItem, ChannelTable)
        End Get
    End Property

    Public ReadOnly Property BeginScale As Double
        Get
            ' With no channel chosen the scale is 0, so both labels show "0".
            Return If(canaleScelto?.BeginningScale, 0)
        End Get
    End Property

    Public ReadOnly Property EndScale As Double
        Get
            Return If(canaleScelto?.EndScale, 0)
        End Get
    End Property

    ''' <summary>
    ''' The channels to choose from. The pen keeps its channel when the new list has it; otherwise
    ''' it takes the channel at its own index, so pen n starts on the n-th channel.
    ''' </summary>
    Public WriteOnly Property ListaCanali As List(Of ChannelTable)
        Set(ByVal value As List(Of ChannelTable))
            Dim c As String = Canale
            ' Set before DataSource changes, so the selection events fired while the list is
            ' replaced do not reach aggiorna.
            mCarica = True
            ' The combo gets its own new list, built by ToList from the one given.
            cmbPenna.DataSource = value.ToList
            ' A lost channel is replaced by the one at the pen's index, wrapped: pen 3 with 2
            ' channels takes value(1). An index still at -1 counts as 0. An empty list leaves the
            ' pen without a channel.
            If Not value.Exists(Function(x) x.Name = c) Then c = If(value.Count > 0, value(Math.Max(mIndex, 0) Mod value.Count).Name, String.Empty)
            SetCanale(c)
        End Set
    End Property

    ''' <summary>Selects the channel by name; an empty name leaves the pen without channel.</summary>
    Public Sub SetCanale(ByVal nome As String)
        mCarica = True
        If String.IsNullOrEmpty(nome) Then
            cmbPenna.SelectedIndex = -1
        Else
            cmbPenna.SelectedValue = nome
        End If
        ' Cleared before aggiorna, so later user choices redraw again.
        mCarica = False
        aggiorna()
    End Sub

    Public Property Setting As PenSettings
        Get
            ' The colour is stored as ARGB. Scale and offset are stored as the typed text, not
            ' parsed.
            Return New PenSettings With {.CanaleSelezionato = Canale, .Colore = Colore.ToArgb, .Visibile = Checked, .Scala = txtScale.Text, .Offset = txtOffset.Text}
        End Get
        Set(ByVal value As PenSettings)
            btnColore.BackColor = Color.FromArgb(value.Colore)
            chkVisibile.Checked = value.Visibile
            ' Each text change can raise TextChanged through txt_TextChanged before the channel is
            ' set. The channel goes last so that the final aggiorna shows the loaded channel's
            ' scale.
            txtScale.Text = value.Scala
            txtOffset.Text = value.Offset
            SetCanale(value.CanaleSelezionato)
        End Set
    End Property

    Private Sub aggiorna()
        lblInizio.Text = BeginScale.ToString
        lblFondo.Text = EndScale.ToString
        ' The cursor value belonged to the previous channel, so it is blanked until the trend sets
        ' it again.
        lblCursorValue.Text = String.Empty
        OnTextChanged(EventArgs.Empty)
    End Sub

    Private Sub cmbPenna_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbPenna.SelectedValueChanged
        If Not mCarica Then aggiorna()
    End Sub

    Private Sub chkVisibile_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkVisibile.CheckedChanged
        OnTextChanged(EventArgs.Empty)
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtScale.TextChanged, txtOffset.TextChanged
        ' Raised only when both boxes match the pattern, so a half-typed "-" or "1." never makes
        ' the trend redraw.
        If txtScale.IsValid AndAlso txtOffset.IsValid Then OnTextChanged(EventArgs.Empty)
    End Sub

    Private Sub btnColore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColore.Click
        ' The dialog opens on the current colour. Cancel leaves the colour unchanged and raises
        ' nothing.
        Using cd As New ColorDialog With {.Color = Colore}
            If cd.ShowDialog(Me) = DialogResult.OK Then
                btnColore.BackColor = cd.Color
                OnTextChanged(EventArgs.Empty)
            End If
        End Using
    End Sub

    Private Sub btnRimuovi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRimuovi.Click
        ' The pen does not remove itself; the handler of ToRemove must take it off the trend.
        RaiseEvent ToRemove(Me, EventArgs.Empty)
    End Sub
End Class
