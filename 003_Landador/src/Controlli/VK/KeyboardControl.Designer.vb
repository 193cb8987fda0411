Namespace Controlli.VK
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyboardControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarlo mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnBkspc = New System.Windows.Forms.Button()
        Me.btnEnter = New System.Windows.Forms.Button()
        Me.btnEsc = New System.Windows.Forms.Button()
        Me.btnCode42 = New System.Windows.Forms.Button()
        Me.btnCode28 = New System.Windows.Forms.Button()
        Me.btnCode13 = New System.Windows.Forms.Button()
        Me.btnCode55 = New System.Windows.Forms.Button()
        Me.btnCode41 = New System.Windows.Forms.Button()
        Me.btnCode27 = New System.Windows.Forms.Button()
        Me.btnCode12 = New System.Windows.Forms.Button()
        Me.btnCode54 = New System.Windows.Forms.Button()
        Me.btnCode40 = New System.Windows.Forms.Button()
        Me.btnCode26 = New System.Windows.Forms.Button()
        Me.btnCode11 = New System.Windows.Forms.Button()
        Me.btnCode53 = New System.Windows.Forms.Button()
        Me.btnCode39 = New System.Windows.Forms.Button()
        Me.btnCode25 = New System.Windows.Forms.Button()
        Me.btnCode10 = New System.Windows.Forms.Button()
        Me.btnCode52 = New System.Windows.Forms.Button()
        Me.btnCode38 = New System.Windows.Forms.Button()
        Me.btnCode24 = New System.Windows.Forms.Button()
        Me.btnCode9 = New System.Windows.Forms.Button()
        Me.btnCode51 = New System.Windows.Forms.Button()
        Me.btnCode37 = New System.Windows.Forms.Button()
        Me.btnCode23 = New System.Windows.Forms.Button()
        Me.btnCode8 = New System.Windows.Forms.Button()
        Me.btnCode50 = New System.Windows.Forms.Button()
        Me.btnCode36 = New System.Windows.Forms.Button()
        Me.btnCode22 = New System.Windows.Forms.Button()
        Me.btnCode7 = New System.Windows.Forms.Button()
        Me.btnCode49 = New System.Windows.Forms.Button()
        Me.btnCode35 = New System.Windows.Forms.Button()
        Me.btnCode21 = New System.Windows.Forms.Button()
        Me.btnCode6 = New System.Windows.Forms.Button()
        Me.btnCode48 = New System.Windows.Forms.Button()
        Me.btnCode34 = New System.Windows.Forms.Button()
        Me.btnCode20 = New System.Windows.Forms.Button()
        Me.btnCode5 = New System.Windows.Forms.Button()
        Me.btnCode47 = New System.Windows.Forms.Button()
        Me.btnCode33 = New System.Windows.Forms.Button()
        Me.btnCode19 = New System.Windows.Forms.Button()
        Me.btnCode4 = New System.Windows.Forms.Button()
        Me.btnCode46 = New System.Windows.Forms.Button()
        Me.btnCode32 = New System.Windows.Forms.Button()
        Me.btnCode18 = New System.Windows.Forms.Button()
        Me.btnCode3 = New System.Windows.Forms.Button()
        Me.btnCode45 = New System.Windows.Forms.Button()
        Me.btnCode31 = New System.Windows.Forms.Button()
        Me.btnCode17 = New System.Windows.Forms.Button()
        Me.btnCode2 = New System.Windows.Forms.Button()
        Me.btnTab = New System.Windows.Forms.Button()
        Me.btnCode1 = New System.Windows.Forms.Button()
        Me.btnSpace = New System.Windows.Forms.Button()
        Me.btnCaps = New System.Windows.Forms.CheckBox()
        Me.btnShift = New System.Windows.Forms.CheckBox()
        Me.btnAltGr = New System.Windows.Forms.CheckBox()
        Me.txt = New System.Windows.Forms.TextBox()
        Me.pnlText = New System.Windows.Forms.Panel()
        Me.pnlKeyboard = New System.Windows.Forms.Panel()
        Me.btnCLR = New System.Windows.Forms.Button()
        Me.pnlText.SuspendLayout()
        Me.pnlKeyboard.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBkspc
        '
        Me.btnBkspc.FlatAppearance.BorderSize = 0
        Me.btnBkspc.Location = New System.Drawing.Point(731, 3)
        Me.btnBkspc.Name = "btnBkspc"
        Me.btnBkspc.Size = New System.Drawing.Size(70, 50)
        Me.btnBkspc.TabIndex = 38
        Me.btnBkspc.Text = "BACK"
        Me.btnBkspc.UseVisualStyleBackColor = True
        '
        'btnEnter
        '
        Me.btnEnter.FlatAppearance.BorderSize = 0
        Me.btnEnter.Location = New System.Drawing.Point(756, 59)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(101, 50)
        Me.btnEnter.TabIndex = 37
        Me.btnEnter.Text = "ENTER"
        Me.btnEnter.UseVisualStyleBackColor = True
        '
        'btnEsc
        '
        Me.btnEsc.FlatAppearance.BorderSize = 0
        Me.btnEsc.Location = New System.Drawing.Point(784, 115)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(73, 50)
        Me.btnEsc.TabIndex = 36
        Me.btnEsc.Text = "ESC"
        Me.btnEsc.UseVisualStyleBackColor = True
        '
        'btnCode42
        '
        Me.btnCode42.FlatAppearance.BorderSize = 0
        Me.btnCode42.Location = New System.Drawing.Point(728, 115)
        Me.btnCode42.Name = "btnCode42"
        Me.btnCode42.Size = New System.Drawing.Size(50, 50)
        Me.btnCode42.TabIndex = 41
        Me.btnCode42.Text = "btnCode42"
        Me.btnCode42.UseVisualStyleBackColor = True
        '
        'btnCode28
        '
        Me.btnCode28.FlatAppearance.BorderSize = 0
        Me.btnCode28.Location = New System.Drawing.Point(700, 59)
        Me.btnCode28.Name = "btnCode28"
        Me.btnCode28.Size = New System.Drawing.Size(50, 50)
        Me.btnCode28.TabIndex = 40
        Me.btnCode28.Text = "btnCode28"
        Me.btnCode28.UseVisualStyleBackColor = True
        '
        'btnCode13
        '
        Me.btnCode13.FlatAppearance.BorderSize = 0
        Me.btnCode13.Location = New System.Drawing.Point(675, 3)
        Me.btnCode13.Name = "btnCode13"
        Me.btnCode13.Size = New System.Drawing.Size(50, 50)
        Me.btnCode13.TabIndex = 39
        Me.btnCode13.Text = "btnCode13"
        Me.btnCode13.UseVisualStyleBackColor = True
        '
        'btnCode55
        '
        Me.btnCode55.FlatAppearance.BorderSize = 0
        Me.btnCode55.Location = New System.Drawing.Point(709, 171)
        Me.btnCode55.Name = "btnCode55"
        Me.btnCode55.Size = New System.Drawing.Size(50, 50)
        Me.btnCode55.TabIndex = 35
        Me.btnCode55.Text = "btnCode55"
        Me.btnCode55.UseVisualStyleBackColor = True
        '
        'btnCode41
        '
        Me.btnCode41.FlatAppearance.BorderSize = 0
        Me.btnCode41.Location = New System.Drawing.Point(672, 115)
        Me.btnCode41.Name = "btnCode41"
        Me.btnCode41.Size = New System.Drawing.Size(50, 50)
        Me.btnCode41.TabIndex = 31
        Me.btnCode41.Text = "btnCode41"
        Me.btnCode41.UseVisualStyleBackColor = True
        '
        'btnCode27
        '
        Me.btnCode27.FlatAppearance.BorderSize = 0
        Me.btnCode27.Location = New System.Drawing.Point(644, 59)
        Me.btnCode27.Name = "btnCode27"
        Me.btnCode27.Size = New System.Drawing.Size(50, 50)
        Me.btnCode27.TabIndex = 30
        Me.btnCode27.Text = "btnCode27"
        Me.btnCode27.UseVisualStyleBackColor = True
        '
        'btnCode12
        '
        Me.btnCode12.FlatAppearance.BorderSize = 0
        Me.btnCode12.Location = New System.Drawing.Point(619, 3)
        Me.btnCode12.Name = "btnCode12"
        Me.btnCode12.Size = New System.Drawing.Size(50, 50)
        Me.btnCode12.TabIndex = 29
        Me.btnCode12.Text = "btnCode12"
        Me.btnCode12.UseVisualStyleBackColor = True
        '
        'btnCode54
        '
        Me.btnCode54.FlatAppearance.BorderSize = 0
        Me.btnCode54.Location = New System.Drawing.Point(653, 171)
        Me.btnCode54.Name = "btnCode54"
        Me.btnCode54.Size = New System.Drawing.Size(50, 50)
        Me.btnCode54.TabIndex = 34
        Me.btnCode54.Text = "btnCode54"
        Me.btnCode54.UseVisualStyleBackColor = True
        '
        'btnCode40
        '
        Me.btnCode40.FlatAppearance.BorderSize = 0
        Me.btnCode40.Location = New System.Drawing.Point(616, 115)
        Me.btnCode40.Name = "btnCode40"
        Me.btnCode40.Size = New System.Drawing.Size(50, 50)
        Me.btnCode40.TabIndex = 33
        Me.btnCode40.Text = "btnCode40"
        Me.btnCode40.UseVisualStyleBackColor = True
        '
        'btnCode26
        '
        Me.btnCode26.FlatAppearance.BorderSize = 0
        Me.btnCode26.Location = New System.Drawing.Point(588, 59)
        Me.btnCode26.Name = "btnCode26"
        Me.btnCode26.Size = New System.Drawing.Size(50, 50)
        Me.btnCode26.TabIndex = 32
        Me.btnCode26.Text = "btnCode26"
        Me.btnCode26.UseVisualStyleBackColor = True
        '
        'btnCode11
        '
        Me.btnCode11.FlatAppearance.BorderSize = 0
        Me.btnCode11.Location = New System.Drawing.Point(563, 3)
        Me.btnCode11.Name = "btnCode11"
        Me.btnCode11.Size = New System.Drawing.Size(50, 50)
        Me.btnCode11.TabIndex = 42
        Me.btnCode11.Text = "btnCode11"
        Me.btnCode11.UseVisualStyleBackColor = True
        '
        'btnCode53
        '
        Me.btnCode53.FlatAppearance.BorderSize = 0
        Me.btnCode53.Location = New System.Drawing.Point(597, 171)
        Me.btnCode53.Name = "btnCode53"
        Me.btnCode53.Size = New System.Drawing.Size(50, 50)
        Me.btnCode53.TabIndex = 52
        Me.btnCode53.Text = "btnCode53"
        Me.btnCode53.UseVisualStyleBackColor = True
        '
        'btnCode39
        '
        Me.btnCode39.FlatAppearance.BorderSize = 0
        Me.btnCode39.Location = New System.Drawing.Point(560, 115)
        Me.btnCode39.Name = "btnCode39"
        Me.btnCode39.Size = New System.Drawing.Size(50, 50)
        Me.btnCode39.TabIndex = 51
        Me.btnCode39.Text = "btnCode39"
        Me.btnCode39.UseVisualStyleBackColor = True
        '
        'btnCode25
        '
        Me.btnCode25.FlatAppearance.BorderSize = 0
        Me.btnCode25.Location = New System.Drawing.Point(532, 59)
        Me.btnCode25.Name = "btnCode25"
        Me.btnCode25.Size = New System.Drawing.Size(50, 50)
        Me.btnCode25.TabIndex = 50
        Me.btnCode25.Text = "btnCode25"
        Me.btnCode25.UseVisualStyleBackColor = True
        '
        'btnCode10
        '
        Me.btnCode10.FlatAppearance.BorderSize = 0
        Me.btnCode10.Location = New System.Drawing.Point(507, 3)
        Me.btnCode10.Name = "btnCode10"
        Me.btnCode10.Size = New System.Drawing.Size(50, 50)
        Me.btnCode10.TabIndex = 55
        Me.btnCode10.Text = "btnCode10"
        Me.btnCode10.UseVisualStyleBackColor = True
        '
        'btnCode52
        '
        Me.btnCode52.FlatAppearance.BorderSize = 0
        Me.btnCode52.Location = New System.Drawing.Point(541, 171)
        Me.btnCode52.Name = "btnCode52"
        Me.btnCode52.Size = New System.Drawing.Size(50, 50)
        Me.btnCode52.TabIndex = 54
        Me.btnCode52.Text = "btnCode52"
        Me.btnCode52.UseVisualStyleBackColor = True
        '
        'btnCode38
        '
        Me.btnCode38.FlatAppearance.BorderSize = 0
        Me.btnCode38.Location = New System.Drawing.Point(504, 115)
        Me.btnCode38.Name = "btnCode38"
        Me.btnCode38.Size = New System.Drawing.Size(50, 50)
        Me.btnCode38.TabIndex = 53
        Me.btnCode38.Text = "btnCode38"
        Me.btnCode38.UseVisualStyleBackColor = True
        '
        'btnCode24
        '
        Me.btnCode24.FlatAppearance.BorderSize = 0
        Me.btnCode24.Location = New System.Drawing.Point(476, 59)
        Me.btnCode24.Name = "btnCode24"
        Me.btnCode24.Size = New System.Drawing.Size(50, 50)
        Me.btnCode24.TabIndex = 49
        Me.btnCode24.Text = "btnCode24"
        Me.btnCode24.UseVisualStyleBackColor = True
        '
        'btnCode9
        '
        Me.btnCode9.FlatAppearance.BorderSize = 0
        Me.btnCode9.Location = New System.Drawing.Point(451, 3)
        Me.btnCode9.Name = "btnCode9"
        Me.btnCode9.Size = New System.Drawing.Size(50, 50)
        Me.btnCode9.TabIndex = 45
        Me.btnCode9.Text = "btnCode9"
        Me.btnCode9.UseVisualStyleBackColor = True
        '
        'btnCode51
        '
        Me.btnCode51.FlatAppearance.BorderSize = 0
        Me.btnCode51.Location = New System.Drawing.Point(485, 171)
        Me.btnCode51.Name = "btnCode51"
        Me.btnCode51.Size = New System.Drawing.Size(50, 50)
        Me.btnCode51.TabIndex = 44
        Me.btnCode51.Text = "btnCode51"
        Me.btnCode51.UseVisualStyleBackColor = True
        '
        'btnCode37
        '
        Me.btnCode37.FlatAppearance.BorderSize = 0
        Me.btnCode37.Location = New System.Drawing.Point(448, 115)
        Me.btnCode37.Name = "btnCode37"
        Me.btnCode37.Size = New System.Drawing.Size(50, 50)
        Me.btnCode37.TabIndex = 43
        Me.btnCode37.Text = "btnCode37"
        Me.btnCode37.UseVisualStyleBackColor = True
        '
        'btnCode23
        '
        Me.btnCode23.FlatAppearance.BorderSize = 0
        Me.btnCode23.Location = New System.Drawing.Point(420, 59)
        Me.btnCode23.Name = "btnCode23"
        Me.btnCode23.Size = New System.Drawing.Size(50, 50)
        Me.btnCode23.TabIndex = 48
        Me.btnCode23.Text = "btnCode23"
        Me.btnCode23.UseVisualStyleBackColor = True
        '
        'btnCode8
        '
        Me.btnCode8.FlatAppearance.BorderSize = 0
        Me.btnCode8.Location = New System.Drawing.Point(395, 3)
        Me.btnCode8.Name = "btnCode8"
        Me.btnCode8.Size = New System.Drawing.Size(50, 50)
        Me.btnCode8.TabIndex = 47
        Me.btnCode8.Text = "btnCode8"
        Me.btnCode8.UseVisualStyleBackColor = True
        '
        'btnCode50
        '
        Me.btnCode50.FlatAppearance.BorderSize = 0
        Me.btnCode50.Location = New System.Drawing.Point(429, 171)
        Me.btnCode50.Name = "btnCode50"
        Me.btnCode50.Size = New System.Drawing.Size(50, 50)
        Me.btnCode50.TabIndex = 46
        Me.btnCode50.Text = "btnCode50"
        Me.btnCode50.UseVisualStyleBackColor = True
        '
        'btnCode36
        '
        Me.btnCode36.FlatAppearance.BorderSize = 0
        Me.btnCode36.Location = New System.Drawing.Point(392, 115)
        Me.btnCode36.Name = "btnCode36"
        Me.btnCode36.Size = New System.Drawing.Size(50, 50)
        Me.btnCode36.TabIndex = 28
        Me.btnCode36.Text = "btnCode36"
        Me.btnCode36.UseVisualStyleBackColor = True
        '
        'btnCode22
        '
        Me.btnCode22.FlatAppearance.BorderSize = 0
        Me.btnCode22.Location = New System.Drawing.Point(364, 59)
        Me.btnCode22.Name = "btnCode22"
        Me.btnCode22.Size = New System.Drawing.Size(50, 50)
        Me.btnCode22.TabIndex = 10
        Me.btnCode22.Text = "btnCode22"
        Me.btnCode22.UseVisualStyleBackColor = True
        '
        'btnCode7
        '
        Me.btnCode7.FlatAppearance.BorderSize = 0
        Me.btnCode7.Location = New System.Drawing.Point(339, 3)
        Me.btnCode7.Name = "btnCode7"
        Me.btnCode7.Size = New System.Drawing.Size(50, 50)
        Me.btnCode7.TabIndex = 9
        Me.btnCode7.Text = "btnCode7"
        Me.btnCode7.UseVisualStyleBackColor = True
        '
        'btnCode49
        '
        Me.btnCode49.FlatAppearance.BorderSize = 0
        Me.btnCode49.Location = New System.Drawing.Point(373, 171)
        Me.btnCode49.Name = "btnCode49"
        Me.btnCode49.Size = New System.Drawing.Size(50, 50)
        Me.btnCode49.TabIndex = 8
        Me.btnCode49.Text = "btnCode49"
        Me.btnCode49.UseVisualStyleBackColor = True
        '
        'btnCode35
        '
        Me.btnCode35.FlatAppearance.BorderSize = 0
        Me.btnCode35.Location = New System.Drawing.Point(336, 115)
        Me.btnCode35.Name = "btnCode35"
        Me.btnCode35.Size = New System.Drawing.Size(50, 50)
        Me.btnCode35.TabIndex = 13
        Me.btnCode35.Text = "btnCode35"
        Me.btnCode35.UseVisualStyleBackColor = True
        '
        'btnCode21
        '
        Me.btnCode21.FlatAppearance.BorderSize = 0
        Me.btnCode21.Location = New System.Drawing.Point(308, 59)
        Me.btnCode21.Name = "btnCode21"
        Me.btnCode21.Size = New System.Drawing.Size(50, 50)
        Me.btnCode21.TabIndex = 12
        Me.btnCode21.Text = "btnCode21"
        Me.btnCode21.UseVisualStyleBackColor = True
        '
        'btnCode6
        '
        Me.btnCode6.FlatAppearance.BorderSize = 0
        Me.btnCode6.Location = New System.Drawing.Point(283, 3)
        Me.btnCode6.Name = "btnCode6"
        Me.btnCode6.Size = New System.Drawing.Size(50, 50)
        Me.btnCode6.TabIndex = 11
        Me.btnCode6.Text = "btnCode6"
        Me.btnCode6.UseVisualStyleBackColor = True
        '
        'btnCode48
        '
        Me.btnCode48.FlatAppearance.BorderSize = 0
        Me.btnCode48.Location = New System.Drawing.Point(317, 171)
        Me.btnCode48.Name = "btnCode48"
        Me.btnCode48.Size = New System.Drawing.Size(50, 50)
        Me.btnCode48.TabIndex = 7
        Me.btnCode48.Text = "btnCode48"
        Me.btnCode48.UseVisualStyleBackColor = True
        '
        'btnCode34
        '
        Me.btnCode34.FlatAppearance.BorderSize = 0
        Me.btnCode34.Location = New System.Drawing.Point(280, 115)
        Me.btnCode34.Name = "btnCode34"
        Me.btnCode34.Size = New System.Drawing.Size(50, 50)
        Me.btnCode34.TabIndex = 3
        Me.btnCode34.Text = "btnCode34"
        Me.btnCode34.UseVisualStyleBackColor = True
        '
        'btnCode20
        '
        Me.btnCode20.FlatAppearance.BorderSize = 0
        Me.btnCode20.Location = New System.Drawing.Point(252, 59)
        Me.btnCode20.Name = "btnCode20"
        Me.btnCode20.Size = New System.Drawing.Size(50, 50)
        Me.btnCode20.TabIndex = 2
        Me.btnCode20.Text = "btnCode20"
        Me.btnCode20.UseVisualStyleBackColor = True
        '
        'btnCode5
        '
        Me.btnCode5.FlatAppearance.BorderSize = 0
        Me.btnCode5.Location = New System.Drawing.Point(227, 3)
        Me.btnCode5.Name = "btnCode5"
        Me.btnCode5.Size = New System.Drawing.Size(50, 50)
        Me.btnCode5.TabIndex = 1
        Me.btnCode5.Text = "btnCode5"
        Me.btnCode5.UseVisualStyleBackColor = True
        '
        'btnCode47
        '
        Me.btnCode47.FlatAppearance.BorderSize = 0
        Me.btnCode47.Location = New System.Drawing.Point(261, 171)
        Me.btnCode47.Name = "btnCode47"
        Me.btnCode47.Size = New System.Drawing.Size(50, 50)
        Me.btnCode47.TabIndex = 6
        Me.btnCode47.Text = "btnCode47"
        Me.btnCode47.UseVisualStyleBackColor = True
        '
        'btnCode33
        '
        Me.btnCode33.FlatAppearance.BorderSize = 0
        Me.btnCode33.Location = New System.Drawing.Point(224, 115)
        Me.btnCode33.Name = "btnCode33"
        Me.btnCode33.Size = New System.Drawing.Size(50, 50)
        Me.btnCode33.TabIndex = 5
        Me.btnCode33.Text = "btnCode33"
        Me.btnCode33.UseVisualStyleBackColor = True
        '
        'btnCode19
        '
        Me.btnCode19.FlatAppearance.BorderSize = 0
        Me.btnCode19.Location = New System.Drawing.Point(196, 59)
        Me.btnCode19.Name = "btnCode19"
        Me.btnCode19.Size = New System.Drawing.Size(50, 50)
        Me.btnCode19.TabIndex = 4
        Me.btnCode19.Text = "btnCode19"
        Me.btnCode19.UseVisualStyleBackColor = True
        '
        'btnCode4
        '
        Me.btnCode4.FlatAppearance.BorderSize = 0
        Me.btnCode4.Location = New System.Drawing.Point(171, 3)
        Me.btnCode4.Name = "btnCode4"
        Me.btnCode4.Size = New System.Drawing.Size(50, 50)
        Me.btnCode4.TabIndex = 14
        Me.btnCode4.Text = "btnCode4"
        Me.btnCode4.UseVisualStyleBackColor = True
        '
        'btnCode46
        '
        Me.btnCode46.FlatAppearance.BorderSize = 0
        Me.btnCode46.Location = New System.Drawing.Point(205, 171)
        Me.btnCode46.Name = "btnCode46"
        Me.btnCode46.Size = New System.Drawing.Size(50, 50)
        Me.btnCode46.TabIndex = 24
        Me.btnCode46.Text = "btnCode46"
        Me.btnCode46.UseVisualStyleBackColor = True
        '
        'btnCode32
        '
        Me.btnCode32.FlatAppearance.BorderSize = 0
        Me.btnCode32.Location = New System.Drawing.Point(168, 115)
        Me.btnCode32.Name = "btnCode32"
        Me.btnCode32.Size = New System.Drawing.Size(50, 50)
        Me.btnCode32.TabIndex = 23
        Me.btnCode32.Text = "btnCode32"
        Me.btnCode32.UseVisualStyleBackColor = True
        '
        'btnCode18
        '
        Me.btnCode18.FlatAppearance.BorderSize = 0
        Me.btnCode18.Location = New System.Drawing.Point(140, 59)
        Me.btnCode18.Name = "btnCode18"
        Me.btnCode18.Size = New System.Drawing.Size(50, 50)
        Me.btnCode18.TabIndex = 22
        Me.btnCode18.Text = "btnCode18"
        Me.btnCode18.UseVisualStyleBackColor = True
        '
        'btnCode3
        '
        Me.btnCode3.FlatAppearance.BorderSize = 0
        Me.btnCode3.Location = New System.Drawing.Point(115, 3)
        Me.btnCode3.Name = "btnCode3"
        Me.btnCode3.Size = New System.Drawing.Size(50, 50)
        Me.btnCode3.TabIndex = 27
        Me.btnCode3.Text = "btnCode3"
        Me.btnCode3.UseVisualStyleBackColor = True
        '
        'btnCode45
        '
        Me.btnCode45.FlatAppearance.BorderSize = 0
        Me.btnCode45.Location = New System.Drawing.Point(149, 171)
        Me.btnCode45.Name = "btnCode45"
        Me.btnCode45.Size = New System.Drawing.Size(50, 50)
        Me.btnCode45.TabIndex = 26
        Me.btnCode45.Text = "btnCode45"
        Me.btnCode45.UseVisualStyleBackColor = True
        '
        'btnCode31
        '
        Me.btnCode31.FlatAppearance.BorderSize = 0
        Me.btnCode31.Location = New System.Drawing.Point(112, 115)
        Me.btnCode31.Name = "btnCode31"
        Me.btnCode31.Size = New System.Drawing.Size(50, 50)
        Me.btnCode31.TabIndex = 25
        Me.btnCode31.Text = "btnCode31"
        Me.btnCode31.UseVisualStyleBackColor = True
        '
        'btnCode17
        '
        Me.btnCode17.FlatAppearance.BorderSize = 0
        Me.btnCode17.Location = New System.Drawing.Point(84, 59)
        Me.btnCode17.Name = "btnCode17"
        Me.btnCode17.Size = New System.Drawing.Size(50, 50)
        Me.btnCode17.TabIndex = 21
        Me.btnCode17.Text = "btnCode17"
        Me.btnCode17.UseVisualStyleBackColor = True
        '
        'btnCode2
        '
        Me.btnCode2.FlatAppearance.BorderSize = 0
        Me.btnCode2.Location = New System.Drawing.Point(59, 3)
        Me.btnCode2.Name = "btnCode2"
        Me.btnCode2.Size = New System.Drawing.Size(50, 50)
        Me.btnCode2.TabIndex = 20
        Me.btnCode2.Text = "btnCode2"
        Me.btnCode2.UseVisualStyleBackColor = True
        '
        'btnTab
        '
        Me.btnTab.FlatAppearance.BorderSize = 0
        Me.btnTab.Location = New System.Drawing.Point(3, 59)
        Me.btnTab.Name = "btnTab"
        Me.btnTab.Size = New System.Drawing.Size(75, 50)
        Me.btnTab.TabIndex = 19
        Me.btnTab.Text = "TAB"
        Me.btnTab.UseVisualStyleBackColor = True
        '
        'btnCode1
        '
        Me.btnCode1.FlatAppearance.BorderSize = 0
        Me.btnCode1.ImageKey = "(nessuno)"
        Me.btnCode1.Location = New System.Drawing.Point(3, 3)
        Me.btnCode1.Name = "btnCode1"
        Me.btnCode1.Size = New System.Drawing.Size(50, 50)
        Me.btnCode1.TabIndex = 18
        Me.btnCode1.Text = "btnCode1"
        Me.btnCode1.UseVisualStyleBackColor = True
        '
        'btnSpace
        '
        Me.btnSpace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSpace.FlatAppearance.BorderSize = 0
        Me.btnSpace.ImageKey = "(nessuno)"
        Me.btnSpace.Location = New System.Drawing.Point(3, 226)
        Me.btnSpace.Name = "btnSpace"
        Me.btnSpace.Size = New System.Drawing.Size(854, 50)
        Me.btnSpace.TabIndex = 16
        Me.btnSpace.Text = "SPACE"
        Me.btnSpace.UseVisualStyleBackColor = True
        '
        'btnCaps
        '
        Me.btnCaps.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnCaps.FlatAppearance.BorderSize = 0
        Me.btnCaps.Location = New System.Drawing.Point(3, 115)
        Me.btnCaps.Name = "btnCaps"
        Me.btnCaps.Size = New System.Drawing.Size(103, 50)
        Me.btnCaps.TabIndex = 56
        Me.btnCaps.Text = "CAPS"
        Me.btnCaps.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCaps.UseVisualStyleBackColor = True
        '
        'btnShift
        '
        Me.btnShift.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnShift.FlatAppearance.BorderSize = 0
        Me.btnShift.Location = New System.Drawing.Point(3, 171)
        Me.btnShift.Name = "btnShift"
        Me.btnShift.Size = New System.Drawing.Size(140, 50)
        Me.btnShift.TabIndex = 56
        Me.btnShift.Text = "SHIFT"
        Me.btnShift.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnShift.UseVisualStyleBackColor = True
        '
        'btnAltGr
        '
        Me.btnAltGr.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnAltGr.FlatAppearance.BorderSize = 0
        Me.btnAltGr.Location = New System.Drawing.Point(765, 171)
        Me.btnAltGr.Name = "btnAltGr"
        Me.btnAltGr.Size = New System.Drawing.Size(92, 50)
        Me.btnAltGr.TabIndex = 56
        Me.btnAltGr.Text = "ALT GR"
        Me.btnAltGr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAltGr.UseVisualStyleBackColor = True
        '
        'txt
        '
        Me.txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt.Location = New System.Drawing.Point(0, 0)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(860, 27)
        Me.txt.TabIndex = 57
        Me.txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlText
        '
        Me.pnlText.Controls.Add(Me.txt)
        Me.pnlText.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlText.Location = New System.Drawing.Point(0, 0)
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Size = New System.Drawing.Size(860, 28)
        Me.pnlText.TabIndex = 58
        '
        'pnlKeyboard
        '
        Me.pnlKeyboard.AutoSize = True
        Me.pnlKeyboard.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlKeyboard.Controls.Add(Me.btnCode1)
        Me.pnlKeyboard.Controls.Add(Me.btnTab)
        Me.pnlKeyboard.Controls.Add(Me.btnShift)
        Me.pnlKeyboard.Controls.Add(Me.btnCode2)
        Me.pnlKeyboard.Controls.Add(Me.btnAltGr)
        Me.pnlKeyboard.Controls.Add(Me.btnSpace)
        Me.pnlKeyboard.Controls.Add(Me.btnCaps)
        Me.pnlKeyboard.Controls.Add(Me.btnCode17)
        Me.pnlKeyboard.Controls.Add(Me.btnBkspc)
        Me.pnlKeyboard.Controls.Add(Me.btnCode31)
        Me.pnlKeyboard.Controls.Add(Me.btnEnter)
        Me.pnlKeyboard.Controls.Add(Me.btnCode45)
        Me.pnlKeyboard.Controls.Add(Me.btnEsc)
        Me.pnlKeyboard.Controls.Add(Me.btnCode3)
        Me.pnlKeyboard.Controls.Add(Me.btnCode42)
        Me.pnlKeyboard.Controls.Add(Me.btnCode18)
        Me.pnlKeyboard.Controls.Add(Me.btnCLR)
        Me.pnlKeyboard.Controls.Add(Me.btnCode28)
        Me.pnlKeyboard.Controls.Add(Me.btnCode32)
        Me.pnlKeyboard.Controls.Add(Me.btnCode13)
        Me.pnlKeyboard.Controls.Add(Me.btnCode46)
        Me.pnlKeyboard.Controls.Add(Me.btnCode55)
        Me.pnlKeyboard.Controls.Add(Me.btnCode4)
        Me.pnlKeyboard.Controls.Add(Me.btnCode41)
        Me.pnlKeyboard.Controls.Add(Me.btnCode19)
        Me.pnlKeyboard.Controls.Add(Me.btnCode27)
        Me.pnlKeyboard.Controls.Add(Me.btnCode33)
        Me.pnlKeyboard.Controls.Add(Me.btnCode12)
        Me.pnlKeyboard.Controls.Add(Me.btnCode47)
        Me.pnlKeyboard.Controls.Add(Me.btnCode54)
        Me.pnlKeyboard.Controls.Add(Me.btnCode5)
        Me.pnlKeyboard.Controls.Add(Me.btnCode40)
        Me.pnlKeyboard.Controls.Add(Me.btnCode20)
        Me.pnlKeyboard.Controls.Add(Me.btnCode26)
        Me.pnlKeyboard.Controls.Add(Me.btnCode34)
        Me.pnlKeyboard.Controls.Add(Me.btnCode11)
        Me.pnlKeyboard.Controls.Add(Me.btnCode48)
        Me.pnlKeyboard.Controls.Add(Me.btnCode53)
        Me.pnlKeyboard.Controls.Add(Me.btnCode6)
        Me.pnlKeyboard.Controls.Add(Me.btnCode39)
        Me.pnlKeyboard.Controls.Add(Me.btnCode21)
        Me.pnlKeyboard.Controls.Add(Me.btnCode25)
        Me.pnlKeyboard.Controls.Add(Me.btnCode35)
        Me.pnlKeyboard.Controls.Add(Me.btnCode10)
        Me.pnlKeyboard.Controls.Add(Me.btnCode49)
        Me.pnlKeyboard.Controls.Add(Me.btnCode52)
        Me.pnlKeyboard.Controls.Add(Me.btnCode7)
        Me.pnlKeyboard.Controls.Add(Me.btnCode38)
        Me.pnlKeyboard.Controls.Add(Me.btnCode22)
        Me.pnlKeyboard.Controls.Add(Me.btnCode24)
        Me.pnlKeyboard.Controls.Add(Me.btnCode36)
        Me.pnlKeyboard.Controls.Add(Me.btnCode9)
        Me.pnlKeyboard.Controls.Add(Me.btnCode50)
        Me.pnlKeyboard.Controls.Add(Me.btnCode51)
        Me.pnlKeyboard.Controls.Add(Me.btnCode8)
        Me.pnlKeyboard.Controls.Add(Me.btnCode37)
        Me.pnlKeyboard.Controls.Add(Me.btnCode23)
        Me.pnlKeyboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKeyboard.Location = New System.Drawing.Point(0, 28)
        Me.pnlKeyboard.Name = "pnlKeyboard"
        Me.pnlKeyboard.Size = New System.Drawing.Size(860, 279)
        Me.pnlKeyboard.TabIndex = 59
        '
        'btnCLR
        '
        Me.btnCLR.FlatAppearance.BorderSize = 0
        Me.btnCLR.Location = New System.Drawing.Point(807, 3)
        Me.btnCLR.Name = "btnCLR"
        Me.btnCLR.Size = New System.Drawing.Size(50, 50)
        Me.btnCLR.TabIndex = 40
        Me.btnCLR.Text = "CLR"
        Me.btnCLR.UseVisualStyleBackColor = True
        '
        'KeyboardControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlKeyboard)
        Me.Controls.Add(Me.pnlText)
        Me.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KeyboardControl"
        Me.Size = New System.Drawing.Size(860, 307)
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        Me.pnlKeyboard.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCode12 As System.Windows.Forms.Button
    Friend WithEvents btnCode54 As System.Windows.Forms.Button
    Friend WithEvents btnCode40 As System.Windows.Forms.Button
    Friend WithEvents btnCode26 As System.Windows.Forms.Button
    Friend WithEvents btnCode11 As System.Windows.Forms.Button
    Friend WithEvents btnCode53 As System.Windows.Forms.Button
    Friend WithEvents btnCode39 As System.Windows.Forms.Button
    Friend WithEvents btnCode25 As System.Windows.Forms.Button
    Friend WithEvents btnCode10 As System.Windows.Forms.Button
    Friend WithEvents btnCode52 As System.Windows.Forms.Button
    Friend WithEvents btnCode38 As System.Windows.Forms.Button
    Friend WithEvents btnCode24 As System.Windows.Forms.Button
    Friend WithEvents btnCode9 As System.Windows.Forms.Button
    Friend WithEvents btnCode51 As System.Windows.Forms.Button
    Friend WithEvents btnCode37 As System.Windows.Forms.Button
    Friend WithEvents btnCode23 As System.Windows.Forms.Button
    Friend WithEvents btnCode8 As System.Windows.Forms.Button
    Friend WithEvents btnCode50 As System.Windows.Forms.Button
    Friend WithEvents btnCode36 As System.Windows.Forms.Button
    Friend WithEvents btnCode22 As System.Windows.Forms.Button
    Friend WithEvents btnCode7 As System.Windows.Forms.Button
    Friend WithEvents btnCode49 As System.Windows.Forms.Button
    Friend WithEvents btnCode35 As System.Windows.Forms.Button
    Friend WithEvents btnCode21 As System.Windows.Forms.Button
    Friend WithEvents btnCode6 As System.Windows.Forms.Button
    Friend WithEvents btnCode48 As System.Windows.Forms.Button
    Friend WithEvents btnCode34 As System.Windows.Forms.Button
    Friend WithEvents btnCode20 As System.Windows.Forms.Button
    Friend WithEvents btnCode5 As System.Windows.Forms.Button
    Friend WithEvents btnCode47 As System.Windows.Forms.Button
    Friend WithEvents btnCode33 As System.Windows.Forms.Button
    Friend WithEvents btnCode19 As System.Windows.Forms.Button
    Friend WithEvents btnCode4 As System.Windows.Forms.Button
    Friend WithEvents btnCode46 As System.Windows.Forms.Button
    Friend WithEvents btnCode32 As System.Windows.Forms.Button
    Friend WithEvents btnCode18 As System.Windows.Forms.Button
    Friend WithEvents btnCode3 As System.Windows.Forms.Button
    Friend WithEvents btnCode45 As System.Windows.Forms.Button
    Friend WithEvents btnCode31 As System.Windows.Forms.Button
    Friend WithEvents btnCode17 As System.Windows.Forms.Button
    Friend WithEvents btnCode2 As System.Windows.Forms.Button
    Friend WithEvents btnTab As System.Windows.Forms.Button
    Friend WithEvents btnCode1 As System.Windows.Forms.Button
    Friend WithEvents btnSpace As System.Windows.Forms.Button
    Friend WithEvents btnCaps As System.Windows.Forms.CheckBox
    Friend WithEvents btnShift As System.Windows.Forms.CheckBox
    Friend WithEvents btnAltGr As System.Windows.Forms.CheckBox
    Friend WithEvents txt As System.Windows.Forms.TextBox
    Friend WithEvents pnlText As System.Windows.Forms.Panel
    Friend WithEvents pnlKeyboard As System.Windows.Forms.Panel
    Friend WithEvents btnCLR As System.Windows.Forms.Button
    Friend WithEvents btnBkspc As System.Windows.Forms.Button
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents btnCode42 As System.Windows.Forms.Button
    Friend WithEvents btnCode28 As System.Windows.Forms.Button
    Friend WithEvents btnCode13 As System.Windows.Forms.Button
    Friend WithEvents btnCode55 As System.Windows.Forms.Button
    Friend WithEvents btnCode41 As System.Windows.Forms.Button
    Friend WithEvents btnCode27 As System.Windows.Forms.Button
End Class
End Namespace
