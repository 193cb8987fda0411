Imports System.ComponentModel

Namespace Controlli
    ''' <summary>
    ''' Progress bar of the status window (frmStatus): fills Min..Max in ForeColor and writes the
    ''' text chosen by ShowTextType in the middle.
    ''' </summary>
    <ToolboxItem(True)>
    Public Class ProgressBar
        Inherits Control

        ''' <summary>
        ''' Bounds and value share one unit. With the defaults the bar runs 0 to 100, so Value is
        ''' also the percentage shown.
        ''' </summary>
        Private mMin As Single = 0
        Private mMax As Single = 100
        Private mValue As Single = 0
        Private mShowTextType As TextType = TextType.Percentual

        Public Sub New()
            ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer makes OnPaint draw the
            ' whole control into one buffer, so each clear-then-fill does not flicker.
            ' ResizeRedraw repaints on every resize, which matters because the fill width is a
            ' share of Width.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Min As Single
            Get
                Return mMin
            End Get
            Set(ByVal value As Single)
                mMin = value
                ' Each setter only stores the value and invalidates. OnPaint works out the fill
                ' and the text again from the stored fields.
                Invalidate()
            End Set
        End Property

        Public Property Max As Single
            Get
                Return mMax
            End Get
            Set(ByVal value As Single)
                mMax = value
                Invalidate()
            End Set
        End Property

        Public Property Value As Single
            Get
                Return mValue
            End Get
            Set(ByVal value As Single)
                ' Clamped into the bounds in force at this moment. With Min 0 and Max 100, 130 is
                ' stored as 100 and -5 as 0. If Min is above Max, every value becomes Min.
                mValue = Math.Max(mMin, Math.Min(mMax, value))
                Invalidate()
            End Set
        End Property

        Public Property StepValue As Single = 1

        Public Property ShowTextType As TextType
            Get
                Return mShowTextType
            End Get
            Set(ByVal value As TextType)
                mShowTextType = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim span As Single = mMax - mMin
            ' Share of the range filled, from 0 to 1 for a clamped value. Min 0, Max 200 and Value
            ' 50 give a span of 200 and a part of 0.25. A span of zero or less gives 0, so equal
            ' bounds never divide by zero.
            Dim part As Single = If(span > 0, (mValue - mMin) / span, 0)
            e.Graphics.Clear(BackColor)
            Using b As New SolidBrush(ForeColor)
                ' The fill grows from the left edge. A part of 0.25 on a 120 px wide bar paints 30
                ' px, and CInt rounds a half to the even pixel.
                e.Graphics.FillRectangle(b, 0, 0, CInt(Width * part), Height)
            End Using
            ' The border is drawn after the fill, so the fill never covers it.
            ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.SunkenOuter)
            Dim txt As String = String.Empty
            Select Case mShowTextType
                ' A part of 0.25 shows 25%. A part of 0.125 gives 12.5, which CInt rounds to even,
                ' showing 12%.
                Case TextType.Percentual : txt = CInt(part * 100) & "%"
                Case TextType.Value : txt = mValue.ToString
                ' Max 200 and Value 50 show 150.
                Case TextType.RemainingValue : txt = (mMax - mValue).ToString
                Case TextType.UserText : txt = Text
            End Select
            ' The text is drawn last, over fill and background alike, and always in black whatever
            ' ForeColor is.
            TextRenderer.DrawText(e.Graphics, txt, Font, ClientRectangle, Color.Black, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class

    ''' <summary>
    ''' Progress bar with no end (frmStatus): a block that runs across and back, Step pixels a tick.
    ''' </summary>
    <ToolboxItem(True)>
    Public Class InfiniteProgress
        Inherits Control

        ''' <summary>
        ''' Ticks every 50 ms. OnVisibleChanged enables it only while the control is visible, and
        ''' Dispose frees it because it is not one of the Controls.
        ''' </summary>
        Private WithEvents mTimer As New Timer With {.Interval = 50}
        ''' <summary>
        ''' mPos is the left edge of the block in pixels, and mDir is its direction: +1 moves right,
        ''' -1 moves left.
        ''' </summary>
        Private mPos As Integer
        Private mDir As Integer = 1

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            ForeColor = Color.DodgerBlue
        End Sub

        Public Property [Step] As Integer = 8

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            mTimer.Enabled = Visible
        End Sub

        Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            Dim block As Integer = Width \ 5
            mPos += mDir * [Step]
            ' Width 200 gives a 40 px block, so with Step 8 mPos runs from 0 to 160. At 152 the
            ' move to 160 meets the right end (160 + 40 >= 200) and turns the block back; at 0 it
            ' turns again.
            If mPos + block >= Width OrElse mPos <= 0 Then mDir = -mDir
            ' The clamp keeps the block inside the control after a resize or a Step larger than
            ' the gap left.
            mPos = Math.Max(0, Math.Min(Width - block, mPos))
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            Using b As New SolidBrush(ForeColor)
                ' Uses the same Width \ 5 as the tick, so the drawn block matches the bounce
                ' limits.
                e.Graphics.FillRectangle(b, mPos, 0, Width \ 5, Height)
            End Using
            ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.SunkenOuter)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then mTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
