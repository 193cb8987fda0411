' Shows a log window that hides itself instead of closing unless Chiusura is set. Its toolbar
' buttons forward clear and copy to the matching menu items of lc, and toggling autoscroll raises
' SetScroll for a listener. It tracks its bounds only while in Normal state, so Impostazioni can
' save and restore position, size, topmost and column widths, clamped to minimums.
Imports System.ComponentModel

Namespace WelroFen

Friend Class frmFinestraLog

    Public Event SetScroll(ByVal Valore As Boolean)

    ''' <summary>
    ''' When False, closing only hides the form; set it True first to let a Close call go through.
    ''' </summary>
    Public Chiusura As Boolean

    Private Const DIM_MINIMA As Integer = 100
    ''' <summary>
    ''' Last bounds seen in Normal state, so minimised or maximised geometry is never saved.
    ''' </summary>
    Private mLeft2 As Integer
    Private mTop2 As Integer
    Private mWidth2 As Integer
    Private mHeight2 As Integer

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub nascondi()
        Hide()
    End Sub

    Private Sub frm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not Chiusura Then
            nascondi()
            ' Cancelling keeps the instance alive so it can be shown again with its log intact.
            e.Cancel = True
        End If
    End Sub

    Private Sub tsAutoscroll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAutoscroll.Click
        tsAutoscroll.Checked = Not tsAutoscroll.Checked
        RaiseEvent SetScroll(tsAutoscroll.Checked)
    End Sub

    Private Sub tsClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsClear.Click
        ' Uses lc's own menu item so the toolbar and the menu clear the log the same way.
        lc.msCancellaLog.PerformClick()
    End Sub

    Private Sub tsCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCopy.Click
        lc.msCopiaLog.PerformClick()
    End Sub

    Private Sub tsClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsClose.Click
        nascondi()
    End Sub

    Private Sub Timer1Secondo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1Secondo.Tick
        slOra.Text = Now.ToLongTimeString
        slData.Text = Now.ToShortDateString
    End Sub

    Private Sub dimensioni_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.Move
        If WindowState = FormWindowState.Normal Then

            ' Windows places minimised windows at -32000, so those coordinates are skipped to keep
            ' the last real position.
            If Me.Left <> -32000 Then mLeft2 = Me.Left
            If Me.Top <> -32000 Then mTop2 = Me.Top
            mWidth2 = Width
            mHeight2 = Height

        End If
    End Sub

    Public Property Impostazioni() As LogWindowSetting
        Get
            Dim lws As New LogWindowSetting
            With lws
                .Left = mLeft2
                .Top = mTop2
                .Width = mWidth2
                .Height = mHeight2
                ' Clamps the saved values: Left -8 becomes 0, Width 150 becomes 200, Height 60
                ' becomes 100.
                If .Top < 0 Then .Top = 0
                If .Left < 0 Then .Left = 0
                If .Width < 200 Then .Width = 200
                If .Height < DIM_MINIMA Then .Height = DIM_MINIMA
                .TopMost = TopMost

                .LogColumnsWidths.Clear()
                .LogColumnsWidths.AddRange(lc.ColumnsWidth)
            End With
            Return lws
        End Get
        Set(ByVal lws As LogWindowSetting)
            With lws
                ' Applies the same clamps before SetBounds, so stored values that are too small
                ' still produce a usable window.
                If .Top < 0 Then .Top = 0
                If .Left < 0 Then .Left = 0
                If .Width < 200 Then .Width = 200
                If .Height < DIM_MINIMA Then .Height = DIM_MINIMA
                SetBounds(.Left, .Top, .Width, .Height)

                TopMost = .TopMost
                tsTopMost.Checked = .TopMost

                'altrimenti usare un collection
                lc.ColumnsWidth = .LogColumnsWidths
            End With
        End Set
    End Property

    Private Sub tsTopMost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsTopMost.Click
        tsTopMost.Checked = Not tsTopMost.Checked
        TopMost = tsTopMost.Checked
    End Sub
End Class
End Namespace
