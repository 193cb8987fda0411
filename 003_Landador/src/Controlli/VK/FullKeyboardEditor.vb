' Edits a property-grid value through a drop-down keyboard. EditValue gets the editor service,
' creates the KeyboardControl on first use, loads the current text and waits until SendKey closes
' the drop-down. Enter stores the typed text in mValue; Escape leaves the incoming value there.
' The result is read back from mValue.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Drawing.Design


Namespace Controlli.VK
Public Class FullKeyboardEditor
    Inherits System.Drawing.Design.UITypeEditor

    Dim mService As System.Windows.Forms.Design.IWindowsFormsEditorService
    ''' <summary>
    ''' Created on the first edit and reused for later ones.
    ''' </summary>
    Private WithEvents mKC As KeyboardControl
    Private mValue As Object


    Private Sub mKC_SendKey(ByVal c As System.Windows.Forms.Keys) Handles mKC.SendKey

        Select Case c
            Case Keys.Enter
                Me.mValue = mKC.TypedText
                mService.CloseDropDown()

            ' mValue still holds the value passed to EditValue, so it comes back unchanged.
            Case Keys.Escape
                mService.CloseDropDown()

        End Select

    End Sub

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Me.mValue = value

        mService = DirectCast(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)

        If Not mService Is Nothing Then

            If Me.mKC Is Nothing Then
                'istanzia i controlli dotnet da utilizzare nella form
                Me.mKC = New KeyboardControl()
            End If

            Me.mKC.TypedText = CStr(value)
            mService.DropDownControl(Me.mKC)

        Else
            ' Without the service no keyboard is shown.
            Return value
        End If

        Return Me.mValue

    End Function

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return System.Drawing.Design.UITypeEditorEditStyle.DropDown
    End Function


    Public Property Value() As Object
        Get
            Return Me.mValue
        End Get
        Set(ByVal Value As Object)
            Me.mValue = Value
        End Set
    End Property



End Class

End Namespace
