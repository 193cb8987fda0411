' Stand-in for the outside report engine (namespace C1.C1Report) that this machine cannot have,
' written from its caller 002_EVLETIX TrendControl: sections of fields placed in twips, a data table
' as record source, printed through Document, a PrintDocument, page by page: the report header on
' the first page, the page header and footer on each, one detail band per record. A calculated field
' shows the record's column of that name, the page number for "Page" or the time for "Now".
Imports System.Drawing.Printing

Namespace C1.C1Report

    Public Enum OrientationEnum
        Portrait
        Landscape
    End Enum

    Public Enum SectionTypeEnum
        Detail
        Header
        PageHeader
        PageFooter
    End Enum

    Public Enum BorderStyleEnum
        Transparent
        Solid
    End Enum

    Public Enum FieldAlignEnum
        LeftTop
        CenterBottom
    End Enum

    ''' <summary>Page layout; margins in twips.</summary>
    Public Class Layout
        Public Property Orientation As OrientationEnum
        Public Property PaperSize As PaperKind = PaperKind.A4
        Public Property MarginTop As Integer = 1440
        Public Property MarginBottom As Integer = 1440
        Public Property MarginLeft As Integer = 1440
    End Class

    Public Class ReportDataSource
        ''' <summary>The DataTable whose rows feed the detail section.</summary>
        Public Property Recordset As Object
    End Class

    Public Class FieldFont
        Public Property Name As String = "Arial"
        Public Property Size As Single = 10
    End Class

    ''' <summary>A text or picture box of a section; position and size in twips.</summary>
    Public Class Field
        Public Property Name As String
        Public Property Text As String
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Width As Integer
        Public Property Height As Integer
        Public Property Picture As Image
        Public Property Calculated As Boolean
        Public ReadOnly Property Font As New FieldFont
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Transparent
        Public Property BorderStyle As BorderStyleEnum
        Public Property BorderColor As Color = Color.Black
        Public Property MarginLeft As Integer
        Public Property Align As FieldAlignEnum
    End Class

    Public Class FieldCollection
        Inherits List(Of Field)

        Public Overloads Function Add(name As String, text As String, left As Integer, top As Integer, width As Integer, height As Integer) As Field
            Dim f As New Field With {.Name = name, .Text = text, .Left = left, .Top = top, .Width = width, .Height = height}
            Add(f)
            Return f
        End Function
    End Class

    Public Class Section
        Public Property Height As Integer
        Public Property Visible As Boolean = True
        Public ReadOnly Property Fields As New FieldCollection
    End Class

    Public Class C1Report
        Implements IDisposable

        Public Property ReportName As String = ""
        Public ReadOnly Property Layout As New Layout
        Public ReadOnly Property DataSource As New ReportDataSource
        Public ReadOnly Property Document As New PrintDocument
        Private ReadOnly mSections As New Dictionary(Of SectionTypeEnum, Section)
        Private mRecord, mPage As Integer

        Public Sub New()
            Clear()
            AddHandler Document.BeginPrint, Sub()
                                                mRecord = 0
                                                mPage = 0
                                            End Sub
            AddHandler Document.QueryPageSettings, AddressOf PageSettings
            AddHandler Document.PrintPage, AddressOf PrintPage
        End Sub

        Public ReadOnly Property Sections(type As SectionTypeEnum) As Section
            Get
                Return mSections(type)
            End Get
        End Property

        ''' <summary>Empties every section.</summary>
        Public Sub Clear()
            For Each t As SectionTypeEnum In [Enum].GetValues(GetType(SectionTypeEnum))
                mSections(t) = New Section
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Document.Dispose()
        End Sub

        Private Sub PageSettings(sender As Object, e As QueryPageSettingsEventArgs)
            e.PageSettings.Landscape = Layout.Orientation = OrientationEnum.Landscape
            Dim paper = Document.PrinterSettings.PaperSizes.Cast(Of PaperSize)().FirstOrDefault(Function(p) p.Kind = Layout.PaperSize)
            If paper IsNot Nothing Then e.PageSettings.PaperSize = paper
        End Sub

        ''' <summary>Fills one page; each page takes at least one record so a tall detail cannot stall.</summary>
        Private Sub PrintPage(sender As Object, e As PrintPageEventArgs)
            mPage += 1
            e.Graphics.PageUnit = GraphicsUnit.Point
            Dim table = TryCast(DataSource.Recordset, DataTable), count = If(table Is Nothing, 0, table.Rows.Count)
            Dim bottom = CInt(e.PageBounds.Height * 14.4) - Layout.MarginBottom - HeightOf(Sections(SectionTypeEnum.PageFooter), Nothing)
            Dim y = Layout.MarginTop, first = mRecord
            If mPage = 1 Then y = Render(e.Graphics, Sections(SectionTypeEnum.Header), y, Nothing)
            y = Render(e.Graphics, Sections(SectionTypeEnum.PageHeader), y, Nothing)
            Dim detail = Sections(SectionTypeEnum.Detail)
            While mRecord < count AndAlso (mRecord = first OrElse y + HeightOf(detail, table.Rows(mRecord)) <= bottom)
                y = Render(e.Graphics, detail, y, table.Rows(mRecord))
                mRecord += 1
            End While
            Render(e.Graphics, Sections(SectionTypeEnum.PageFooter), bottom, Nothing)
            e.HasMorePages = mRecord < count
        End Sub

        Private Function Value(f As Field, record As DataRow) As String
            If Not f.Calculated Then Return f.Text
            If f.Text = "Page" Then Return mPage.ToString()
            If f.Text = "Now" Then Return Now.ToString()
            If record IsNot Nothing AndAlso record.Table.Columns.Contains(f.Text) Then Return Convert.ToString(record(f.Text))
            Return f.Text
        End Function

        ''' <summary>A field is at least as tall as its lines of text.</summary>
        Private Function FieldHeight(f As Field, record As DataRow) As Integer
            Return Math.Max(f.Height, CInt(f.Font.Size * 24 * Value(f, record).Split(ChrW(10)).Length))
        End Function

        Private Function HeightOf(sec As Section, record As DataRow) As Integer
            If Not sec.Visible Then Return 0
            Return Math.Max(sec.Height, sec.Fields.Select(Function(f) f.Top + FieldHeight(f, record)).DefaultIfEmpty(0).Max())
        End Function

        ''' <summary>Draws a section with its top at y twips and returns the y below it.</summary>
        Private Function Render(g As Graphics, sec As Section, y As Integer, record As DataRow) As Integer
            If Not sec.Visible Then Return y
            For Each f In sec.Fields
                Dim r As New RectangleF(P(Layout.MarginLeft + f.Left), P(y + f.Top), P(f.Width), P(FieldHeight(f, record)))
                Using back As New SolidBrush(f.BackColor), fore As New SolidBrush(f.ForeColor), font As New Font(f.Font.Name, f.Font.Size),
                      sf As New StringFormat With {.Alignment = If(f.Align = FieldAlignEnum.CenterBottom, StringAlignment.Center, StringAlignment.Near),
                                                   .LineAlignment = If(f.Align = FieldAlignEnum.CenterBottom, StringAlignment.Far, StringAlignment.Near)}
                    g.FillRectangle(back, r)
                    If f.Picture IsNot Nothing Then g.DrawImage(f.Picture, r)
                    g.DrawString(Value(f, record), font, fore, RectangleF.FromLTRB(r.Left + P(f.MarginLeft), r.Top, r.Right, r.Bottom), sf)
                    If f.BorderStyle = BorderStyleEnum.Solid Then
                        Using pen As New Pen(f.BorderColor)
                            g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
                        End Using
                    End If
                End Using
            Next
            Return y + HeightOf(sec, record)
        End Function

        ''' <summary>Twips to points, the unit the pages are drawn in.</summary>
        Private Shared Function P(twips As Integer) As Single
            Return twips / 20.0F
        End Function
    End Class

End Namespace
