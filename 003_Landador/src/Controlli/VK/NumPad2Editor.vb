' Edits a value in a property grid through a NumPadControl2 keypad shown as a drop-down. EditValue
' stores the incoming value, loads it into the keypad as a string, and waits in DropDownControl
' until the drop-down closes. The keypad's SendKey handler then decides the result: Enter copies
' the keypad value into mValue, while Escape leaves mValue untouched, so the original value is
' returned.
#Region "Option/Import"
Option Strict On        'This causes the compiler to enforce strict type rules.
Option Explicit On      'This requires that variables are declared before you can use them.
Option Infer Off        'When off type must be explicitly declared.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Namespace Controlli.VK
#End Region

Public Class NumPad2Editor
    Inherits UITypeEditor

    Private mService As IWindowsFormsEditorService
    ''' <summary>
    ''' The keypad is created on first use and reused for later edits. WithEvents lets mKC_SendKey
    ''' receive its keys.
    ''' </summary>
    Private WithEvents mKC As NumPadControl2
    Private mValue As Object

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        mValue = value

        mService = DirectCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If Not (mService Is Nothing) Then
            If (mKC) Is Nothing Then mKC = New NumPadControl2

            mKC.Value = CStr(value)
            mService.DropDownControl(mKC)
        Else
            ' Without the editor service no drop-down can be shown, so the value passes through
            ' unchanged.
            Return value
        End If

        Return mValue
    End Function

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Property Value() As Object
        Get
            Return mValue
        End Get
        Set(ByVal Value As Object)
            mValue = Value
        End Set
    End Property


    Private Sub mKC_SendKey(ByVal c As Keys) Handles mKC.SendKey
        Select Case c
            Case Keys.Enter
                ' This value becomes the result of the pending EditValue call.
                mValue = mKC.Value
                mService.CloseDropDown()
            Case Keys.Escape
                mService.CloseDropDown()
        End Select
    End Sub
End Class
End Namespace
