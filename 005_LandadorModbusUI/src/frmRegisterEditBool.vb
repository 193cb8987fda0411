' Modal dialog that edits one Modbus register bit by bit: on load it reads the register from the
' memory area into check boxes, and OK or Apply packs the boxes back into a 16-bit value and
' writes it. Load must run first, since it builds the check box array and the starting value.
Imports Landador.Modbus
Imports Landador.Utils
Public Class frmRegisterEditBool

    Private ReadOnly mDisp As Modbus.MemoryArea
    Private ReadOnly mReg As Integer
    Private mValue As Integer

    Private mBitArray() As CheckBox

    Sub New(reg As Integer, disp As MemoryArea)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        mDisp = disp
        mReg = reg
    End Sub

    Public Shared Sub ShowEditForm(owner As Form, reg As Integer, disp As MemoryArea)
        Using frm As New frmRegisterEditBool(reg, disp)
            frm.ShowDialog(owner)
        End Using
    End Sub

    Private Sub applica()
        Dim i As Integer

        For i = 0 To mBitArray.Length - 1
            ' Check box i sets bit i, so bits without a box keep their loaded value.
            Converter.SetBit(mValue, i, mBitArray(i).Checked)
        Next

        ' The mask keeps the low 16 bits; for example, 0x8001 read as -32767 gives back 0x8001.
        mDisp.UInt16(mReg) = CUShort(mValue And &HFFFF)
    End Sub

    'Botton OK
    Private Sub NavigationBar_ButtonOkClick(sender As Object, e As EventArgs) Handles NavigationBar.ButtonOkClick
        applica()
        Me.Close()
    End Sub

    'Botton APPLICA
    Private Sub NavigationBar_ButtonApplyClick(sender As Object, e As EventArgs) Handles NavigationBar.ButtonApplyClick
        applica()
    End Sub

    Private Sub frm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i As Integer

        rendering()

        mBitArray = ControlUtils.GetControlArray(Me, "CheckBox")

        mValue = mDisp.Int16(mReg)

        For i = 0 To mBitArray.Length - 1
            mBitArray(i).Checked = Converter.GetBit(mValue, i)
        Next
        ' Shows the 1-based address in 4xxxx form; for example, reg 0 gives "Register 40001".
        Me.Text = "Register 4" & (mReg + 1).ToString("0000")

    End Sub

    Private Sub rendering()
        Dim parentForm As Form

        ' Owner comes from ShowDialog(owner) in ShowEditForm.
        parentForm = Me.Owner

        If parentForm.BackColor <> SystemColors.Control Then
            Me.BackColor = parentForm.BackColor
        End If

    End Sub
End Class
