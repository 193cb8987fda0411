Namespace Finestre
    ''' <summary>
    ''' About box of the programs: logo, program name and version, company, copyright, web site and
    ''' e-mail as links, and with ByLandador a line that names the maker.
    ''' </summary>
    Public Class frmAbout
        Inherits Form

        ''' <summary>
        ''' Fixed layout: the logo is a 128 px square at 12,12 and ends at x 140. The labels form a
        ''' column at x 152, 22 px apart from y 40 down.
        ''' </summary>
        Private ReadOnly picLogo As New PictureBox With {.Location = New Point(12, 12), .Size = New Size(128, 128), .SizeMode = PictureBoxSizeMode.Zoom, .BorderStyle = BorderStyle.FixedSingle}
        Private ReadOnly lblApplication As New Label With {.Location = New Point(152, 12), .AutoSize = True, .Font = New Font(SystemFonts.DefaultFont.FontFamily, 12, FontStyle.Bold)}
        Private ReadOnly lblVersion As New Label With {.Location = New Point(152, 40), .AutoSize = True}
        Private ReadOnly lblCompany As New Label With {.Location = New Point(152, 62), .AutoSize = True}
        Private ReadOnly lblCopyright As New Label With {.Location = New Point(152, 84), .AutoSize = True}
        Private ReadOnly lnkWeb As New LinkLabel With {.Location = New Point(152, 106), .AutoSize = True}
        Private ReadOnly lnkEmail As New LinkLabel With {.Location = New Point(152, 128), .AutoSize = True}
        ''' <summary>
        ''' The text is fixed from AssemblyVersion.CompanyFull when the form is built. The label
        ''' stays hidden until ByLandador is set True; it sits under the logo at y 152.
        ''' </summary>
        Private ReadOnly lblBy As New Label With {.Location = New Point(12, 152), .AutoSize = True, .Text = "by " & AssemblyVersion.CompanyFull, .Visible = False}
        ''' <summary>
        ''' DialogResult OK makes a click close a box shown with ShowDialog and return OK, with no
        ''' click handler needed.
        ''' </summary>
        Private ReadOnly btnOK As New Button With {.Text = "OK", .Location = New Point(302, 176), .DialogResult = DialogResult.OK}

        Public Sub New()
            Text = "About"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ' At 390 x 212 the client area leaves room below lblBy for the button row at y 176.
            ClientSize = New Size(390, 212)
            AcceptButton = btnOK
            ' Both Enter and Escape press btnOK, so either key closes the box with OK.
            CancelButton = btnOK
            Controls.AddRange(New Control() {picLogo, lblApplication, lblVersion, lblCompany, lblCopyright, lnkWeb, lnkEmail, lblBy, btnOK})
            ' Both handlers read the link text at click time, so the Web and Email values set
            ' after construction are the ones opened. The web text goes to Process.Start as it is;
            ' the e-mail text gets a mailto: prefix.
            AddHandler lnkWeb.LinkClicked, Sub() Process.Start(lnkWeb.Text)
            AddHandler lnkEmail.LinkClicked, Sub() Process.Start("mailto:" & lnkEmail.Text)
        End Sub

        ''' <summary>
        ''' This and the properties below are pass-throughs: each reads and writes its control
        ''' directly and keeps no field of its own.
        ''' </summary>
        Public Property LogoImage As Image
            Get
                Return picLogo.Image
            End Get
            Set(ByVal value As Image)
                picLogo.Image = value
            End Set
        End Property

        Public Property BorderStyleImage As BorderStyle
            Get
                Return picLogo.BorderStyle
            End Get
            Set(ByVal value As BorderStyle)
                picLogo.BorderStyle = value
            End Set
        End Property

        Public Property ApplicationName As String
            Get
                Return lblApplication.Text
            End Get
            Set(ByVal value As String)
                lblApplication.Text = value
                ' The caption becomes "About" plus the name. Until this is set, it stays the plain
                ' "About" from the constructor.
                Text = "About " & value
            End Set
        End Property

        Public Property Version As String
            Get
                Return lblVersion.Text
            End Get
            Set(ByVal value As String)
                lblVersion.Text = value
            End Set
        End Property

        Public Property Company As String
            Get
                Return lblCompany.Text
            End Get
            Set(ByVal value As String)
                lblCompany.Text = value
            End Set
        End Property

        Public Property Copyright As String
            Get
                Return lblCopyright.Text
            End Get
            Set(ByVal value As String)
                lblCopyright.Text = value
            End Set
        End Property

        Public Property Web As String
            Get
                Return lnkWeb.Text
            End Get
            Set(ByVal value As String)
                lnkWeb.Text = value
            End Set
        End Property

        Public Property Email As String
            Get
                Return lnkEmail.Text
            End Get
            Set(ByVal value As String)
                lnkEmail.Text = value
            End Set
        End Property

        Public Property ByLandador As Boolean
            Get
                ' Control.Visible returns the effective visibility, so this reads False while the
                ' form is not shown, even after True was set.
                Return lblBy.Visible
            End Get
            Set(ByVal value As Boolean)
                lblBy.Visible = value
            End Set
        End Property
    End Class
End Namespace
