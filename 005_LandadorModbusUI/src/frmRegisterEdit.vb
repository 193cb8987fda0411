' A modal dialog for editing one register of a MemoryArea, read and written according to the
' chosen view. The constructor stores the register index, the memory area and the view. On load,
' the form configures the numeric input and the range label for that view, then shows the
' register's current value. OK and Apply write the edited value back through the accessor that
' matches the same view. ShowEditForm creates, shows and disposes the dialog in one call.
Imports C1.Win.C1Input
Imports Landador.Modbus

Public Class frmRegisterEdit

    Private ReadOnly mMemoryArea As MemoryArea
    Private ReadOnly mReg As UInt16
    Private ReadOnly mView As ViewsEnum

    Public Sub New(ByVal reg As UInt16, ByVal disp As MemoryArea, ByVal view As ViewsEnum)
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata di InitializeComponent

        mMemoryArea = disp
        mReg = reg
        mView = view

    End Sub


    Public Property Value() As Object
        Get
            Return Me.neNuovoValore.Value
        End Get
        Set(ByVal Value As Object)
            Me.neNuovoValore.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The dialog is modal over the owner and is disposed once closed. Edits reach the memory area
    ''' only through OK or Apply, and nothing is returned to the caller.
    ''' </summary>
    Public Shared Sub ShowEditForm(ByVal owner As System.Windows.Forms.Form, ByVal reg As UInt16, ByVal disp As MemoryArea, ByVal view As ViewsEnum)
        Using frm As New frmRegisterEdit(reg, disp, view)
            frm.ShowDialog(owner)
        End Using
    End Sub

    Private Sub applica()
        ' Each view writes through the same accessor it read from on load, so Float and Int32
        ' registers are written back at their own width.
        Select Case mView
            Case ViewsEnum.Hexadecimal
                ' The hex view accepts unsigned values from 0 to 65535. Anything above 32767 is
                ' wrapped into the signed range by subtracting 65536 before being stored as Int16,
                ' so 0xFFFF (65535) becomes -1.
                mMemoryArea.Int16(mReg) = CShort(If(CInt(Me.Value) > Short.MaxValue, CInt(Me.Value) - 65536, CInt(Me.Value)))
            Case ViewsEnum.Decimal
                mMemoryArea.Int16(mReg) = CShort(Me.Value)
            Case ViewsEnum.Float
                mMemoryArea.Real(mReg) = CSng(Me.Value)

            Case ViewsEnum.Int32
                mMemoryArea.Int32(mReg) = CInt(Me.Value)
        End Select
    End Sub

#Region "NavigationBar"

    ''' <summary>
    ''' OK writes the value and closes the dialog, while Apply writes and leaves it open.
    ''' </summary>
    Private Sub NavigationBar_ButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonOkClick
        applica()
        Close()
    End Sub

    Private Sub NavigationBar_ButtonApplyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonApplyClick
        applica()
    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' The background is adjusted first. Each view then sets the input's data type and format
    ''' before the current value is assigned.
    ''' </summary>
    Private Sub frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        rendering()
        Select Case mView
            Case ViewsEnum.Hexadecimal
                neNuovoValore.FormatType = CType(11, FormatTypeEnum)
                lblMinMax.Text = "0x0000" & " <-> " & "0xFFFF"
                Me.Value = mMemoryArea.Int16(mReg)

            Case ViewsEnum.Decimal
                lblMinMax.Text = CType(System.Int16.MinValue, String) & " <-> " & CType(System.Int16.MaxValue, String)
                Me.Value = mMemoryArea.Int16(mReg)

            Case ViewsEnum.Float
                Me.neNuovoValore.DataType = GetType(Single)
                Me.neNuovoValore.FormatType = CType(3, FormatTypeEnum)
                Me.neNuovoValore.NumericInputKeys = Me.neNuovoValore.NumericInputKeys Or CType(64, NumericInputKeyFlags)
                lblMinMax.Text = CType(System.Single.MinValue, String) & " <-> " & CType(System.Single.MaxValue, String)
                Me.neNuovoValore.Value = mMemoryArea.Real(mReg)

            Case ViewsEnum.Int32
                Me.neNuovoValore.DataType = GetType(Int32)
                lblMinMax.Text = CType(System.Int32.MinValue, String) & " <-> " & CType(System.Int32.MaxValue, String)
                Me.Value = mMemoryArea.Int32(mReg)

        End Select
        ' The title shows the register as "4" followed by its one-based index padded to four
        ' digits, so mReg 0 gives "Register 40001".
        Me.Text = "Register 4" & (mReg + 1).ToString("0000")
    End Sub


    Private Sub rendering()
        ' The form keeps its own background when the owner uses the standard system color, and
        ' otherwise copies the owner's color.
        If Owner.BackColor = SystemColors.Control Then
        Else
            Me.BackColor = Owner.BackColor
        End If
    End Sub
#End Region



End Class
