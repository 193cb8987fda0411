Imports System.Windows.Forms
Imports Landador.Controlli
Imports Landador.Controlli.VK

''' <summary>
''' Controls are driven by calling their protected handlers through reflection on a shown form, so
''' no real input is needed.
''' </summary>
Public Class ControlsTests
    ''' <summary>A mouse click on the key or button named name (check boxes toggle too).</summary>
    Private Shared Sub Click(ByVal parent As Control, ByVal name As String)
        ' OnClick is protected, so it is invoked by reflection on the first control Find locates
        ' at any depth. A name that matches nothing fails with an index error.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(parent.Controls.Find(name, True)(0), {EventArgs.Empty})
    End Sub

    ''' <summary>Shows w on f, its pages added once it is on the form, as a designer does.</summary>
    Private Shared Sub ShowWizard(ByVal f As Form, ByVal w As Wizard, ByVal pages As IEnumerable(Of WizardPage))
        ' The wizard is placed on the form before its pages are added, so the pages arrive in the
        ' same order as they do from designer code.
        f.Controls.Add(w)
        For Each p In pages
            w.Pages.Add(p)
        Next
        f.Show()
    End Sub

    ''' <summary>Calls the protected On<name> of c with e, as Windows Forms does.</summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        ' GetMethod runs on the runtime type, so it finds a protected override and a handler
        ' inherited from Control alike.
        c.GetType().GetMethod("On" & name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub KeyboardSendsItsKeys()
        Dim kb As New KeyboardControl With {.KeyboardCulture = New Globalization.CultureInfo("it-IT")}
        Dim sent As New List(Of Keys)
        AddHandler kb.SendKey, Sub(c) sent.Add(c)
        Using f As New Form
            f.Controls.Add(kb)
            f.Show()
            Click(kb, "btnCode17")
            ' Shift and AltGr each apply only to the one key after them. The test expects q, then
            ' Q, then € from the AltGr key, then a lowercase à.
            Click(kb, "btnShift")
            Click(kb, "btnCode17")
            Click(kb, "btnAltGr")
            Click(kb, "btnCode19")
            Click(kb, "btnCode41")
            ' Backspace removes the à from TypedText but is still sent, so the sent keys hold six
            ' entries while the text keeps three characters.
            Click(kb, "btnBkspc")
            Click(kb, "btnEnter")
        End Using
        Assert.Equal("qQ€", kb.TypedText)
        Assert.Equal(String.Join(",", New Keys() {AscW("q"c), AscW("Q"c), AscW("€"c), AscW("à"c), Keys.Back, Keys.Enter}), String.Join(",", sent))
    End Sub

    <Fact>
    Public Sub NumPadTypesTheValue()
        ' Starting from 0, the first digit is expected to replace the zero rather than follow it,
        ' giving -1, then the separator, then 5.
        Dim pad As New NumPadControl2 With {.Value = "0"}
        Dim sent As New List(Of Keys)
        AddHandler pad.SendKey, Sub(c) sent.Add(c)
        Using f As New Form
            f.Controls.Add(pad)
            f.Show()
            For Each key In {"btnMinus", "btn1", "btnDecimalSeparator", "btn5", "btnEnter"}
                Click(pad, key)
            Next
        End Using
        ' The separator comes from the current culture, so the expected value holds under any
        ' culture. The sent keys, by contrast, are the numeric keypad codes.
        Dim sep = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Assert.Equal("-1" & sep & "5", pad.Value)
        Assert.Equal("Subtract,NumPad1,Decimal,NumPad5,Enter", String.Join(",", sent))
    End Sub

    <Fact>
    Public Sub WizardStepsThroughItsPages()
        Dim w As New Wizard With {.Dock = DockStyle.Fill}
        Dim pages = {New WizardPage With {.HeaderCaption = "Porta"},
                     New WizardPage With {.HeaderCaption = "Dispositivi"},
                     New WizardPage With {.HeaderCaption = "Fine", .IsFinishButton = True}}
        ' veto starts True, so BeforeMoveNext cancels the first Next and the wizard stays on the
        ' first page.
        Dim finished As Boolean, veto As Boolean = True
        AddHandler w.BeforeMoveNext, Sub(s, e) e.Cancel = veto
        AddHandler w.ClickFinish, Sub(s, e) finished = True
        Using f As New Form With {.ClientSize = New System.Drawing.Size(500, 360)}
            ShowWizard(f, w, pages)
            Dim header = w.Controls.Find("lblHeaderCaption", True)(0)
            Dim nextButton = w.Controls.Find("btnNext", True)(0)
            Assert.Same(pages(0), w.CurrentPage)
            ' Back stands left of Next, not on it.
            Assert.Equal(nextButton.Left, w.Controls.Find("btnPrevious", True)(0).Right)
            Click(w, "btnNext")
            Assert.Same(pages(0), w.CurrentPage)
            veto = False
            Click(w, "btnNext")
            Assert.Equal("Dispositivi", header.Text)
            Click(w, "btnNext")
            Assert.Same(pages(2), w.CurrentPage)
            Assert.True(pages(2).Visible)
            Assert.False(pages(1).Visible)
            ' The last page has IsFinishButton set, so Next shows the Finish caption there.
            Assert.Equal("&Finish", nextButton.Text)
            Click(w, "btnPrevious")
            Assert.Same(pages(1), w.CurrentPage)
            ' The first Next returns to the last page. The second is then the Finish click that
            ' raises ClickFinish.
            Click(w, "btnNext")
            Click(w, "btnNext")
            Assert.True(finished)
        End Using
    End Sub

    <Fact>
    Public Sub WizardKeepsItsPageWhenAnEarlierOneIsRemoved()
        Dim w As New Wizard With {.Dock = DockStyle.Fill}
        Dim pages = {New WizardPage With {.HeaderCaption = "Porta"},
                     New WizardPage With {.HeaderCaption = "Dispositivi"},
                     New WizardPage With {.HeaderCaption = "Fine"}}
        Using f As New Form With {.ClientSize = New System.Drawing.Size(500, 360)}
            ShowWizard(f, w, pages)
            Click(w, "btnNext")
            Click(w, "btnNext")
            ' Removing the first page moves the shown page from index 2 to index 1. The wizard is
            ' expected to keep showing it and to step back to Dispositivi.
            w.Pages.Remove(pages(0))
            Assert.Same(pages(2), w.CurrentPage)
            Click(w, "btnPrevious")
            Assert.Same(pages(1), w.CurrentPage)
        End Using
    End Sub

    ''' <summary>A page class of the host's own.</summary>
    Private Class PortPage
        Inherits WizardPage
    End Class

    <Fact>
    Public Sub WizardStepsBackWhenItsShownLastPageIsRemoved()
        Dim w As New Wizard With {.Dock = DockStyle.Fill}
        ' PortPage checks that the wizard handles page types derived from WizardPage.
        Dim pages = {New PortPage With {.HeaderCaption = "Porta"},
                     New PortPage With {.HeaderCaption = "Dispositivi"}}
        Using f As New Form With {.ClientSize = New System.Drawing.Size(500, 360)}
            ShowWizard(f, w, pages)
            Click(w, "btnNext")
            ' Removing the page being shown leaves the wizard on the page before it, with the
            ' header updated to Porta.
            w.Pages.Remove(pages(1))
            Assert.Same(pages(0), w.CurrentPage)
            Assert.Equal("Porta", w.Controls.Find("lblHeaderCaption", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub FlatButtonKeepsItsBackColorAfterHover()
        Using b As New FlatButton
            b.BackColor = System.Drawing.Color.Red
            ' Hovering turns the button Silver. Leaving must restore the Red set before, not a
            ' default colour.
            Raise(b, "MouseEnter", EventArgs.Empty)
            Assert.Equal(System.Drawing.Color.Silver, b.BackColor)
            Raise(b, "MouseLeave", EventArgs.Empty)
            Assert.Equal(System.Drawing.Color.Red, b.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub FlatButtonLeavesTheSharedStringFormatAlone()
        Using b As New FlatButton With {.Text = "Avvia", .Size = New System.Drawing.Size(80, 30)},
              shot As New System.Drawing.Bitmap(80, 30), g = System.Drawing.Graphics.FromImage(shot)
            ' Painting once is enough. The test then checks that GenericTypographic still has Near
            ' alignment on both axes.
            Raise(b, "Paint", New PaintEventArgs(g, New System.Drawing.Rectangle(0, 0, 80, 30)))
        End Using
        Assert.Equal(System.Drawing.StringAlignment.Near, System.Drawing.StringFormat.GenericTypographic.Alignment)
        Assert.Equal(System.Drawing.StringAlignment.Near, System.Drawing.StringFormat.GenericTypographic.LineAlignment)
    End Sub

    <Fact>
    Public Sub TabControlExRaisesTabMouseEnterOverATab()
        Dim tabs As New TabControlEx With {.Dock = DockStyle.Fill}
        tabs.TabPages.Add("Uno")
        tabs.TabPages.Add("Due")
        Dim entered As Integer
        AddHandler tabs.TabMouseEnter, Sub(s, e) entered += 1
        ' The form is placed at a fixed screen position so the cursor can be put over a known tab.
        Using f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New System.Drawing.Point(300, 200), .ClientSize = New System.Drawing.Size(300, 200)}
            f.Controls.Add(tabs)
            f.Show()
            ' DoEvents lets the form finish creating and laying out the tabs, so GetTabRect
            ' returns real bounds.
            Application.DoEvents()
            Dim r = tabs.GetTabRect(1)
            ' The cursor goes to the centre of the second tab. For a tab at X 60 with width 50, X
            ' becomes 60 + 50 \ 2 = 85.
            Cursor.Position = tabs.PointToScreen(New System.Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
            Raise(tabs, "MouseEnter", EventArgs.Empty)
        End Using
        Assert.Equal(1, entered)
    End Sub

    <Fact>
    Public Sub TabControlExMirroredTabKeepsTextOffItsImage()
        Dim icon As New System.Drawing.Bitmap(16, 16)
        Using g = System.Drawing.Graphics.FromImage(icon)
            g.Clear(System.Drawing.Color.Red)
        End Using
        Dim images As New ImageList With {.ImageSize = New System.Drawing.Size(16, 16)}
        images.Images.Add(icon)
        ' Right-to-left layout mirrors the tab. Black text on a white background keeps the text
        ' pixels distinct from the red image pixels.
        Dim tabs As New TabControlEx With {.ImageList = images, .RightToLeft = RightToLeft.Yes, .RightToLeftLayout = True, .ForeColor = System.Drawing.Color.Black}
        tabs.TabPages.Add(New TabPage("Pagina") With {.ImageIndex = 0})
        Using shot As New System.Drawing.Bitmap(160, 24), g = System.Drawing.Graphics.FromImage(shot)
            g.Clear(System.Drawing.Color.White)
            Raise(tabs, "DrawItem", New DrawItemEventArgs(g, tabs.Font, New System.Drawing.Rectangle(0, 0, 160, 24), 0, DrawItemState.None))
            ' Columns holding image (red) pixels must hold no text (dark) pixels.
            Dim red As New List(Of Integer), dark As New List(Of Integer)
            For x = 0 To shot.Width - 1
                For y = 0 To shot.Height - 1
                    Dim c = shot.GetPixel(x, y)
                    ' A column is listed once per matching pixel, so duplicates are expected. Only
                    ' the lowest and highest red columns are used.
                    If c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60 Then red.Add(x)
                    If c.R < 128 AndAlso c.G < 128 AndAlso c.B < 128 Then dark.Add(x)
                Next
            Next
            Assert.NotEmpty(red)
            Assert.NotEmpty(dark)
            ' Every dark column must lie outside the span from the leftmost to the rightmost red
            ' column, so the text never overlaps the image.
            Assert.DoesNotContain(dark, Function(x) x >= red.Min AndAlso x <= red.Max)
        End Using
    End Sub
End Class
