' Supplies a property-grid drop-down for Color values: EditValue hosts one reusable ctlColorUI in
' the editor service's drop-down, and PaintValue draws the swatch shown beside the value. The
' control is given Start before it drops down, its Value is read after the drop-down closes, and
' End is called last.
Namespace Controlli.Design
  <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
  Public Class ColorEditor
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' Created on the first edit and reused by every later edit through this editor instance.
    ''' </summary>
    Private mColorUI As ctlColorUI

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
      If provider IsNot Nothing Then
        Dim service As System.Windows.Forms.Design.IWindowsFormsEditorService = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)

        If service IsNot Nothing Then
          If mColorUI Is Nothing Then
            mColorUI = New ctlColorUI(Me)
          End If

          mColorUI.Start(service, value)
          ' Blocks until the control calls CloseDropDown or the user dismisses the drop-down.
          service.DropDownControl(mColorUI)

          ' The original value is kept unless the drop-down left a non-empty color.
          If mColorUI.Value IsNot Nothing AndAlso CType(mColorUI.Value, Color) <> Color.Empty Then
            value = mColorUI.Value
          End If

          ' Clears the service and value held by the control so the next Start begins without
          ' them.
          mColorUI.End()
        End If
      End If

      Return value
    End Function

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
      Return System.Drawing.Design.UITypeEditorEditStyle.DropDown
    End Function
    Public Overrides Function GetPaintValueSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
      Return True
    End Function
    Public Overrides Sub PaintValue(ByVal e As System.Drawing.Design.PaintValueEventArgs)
      If TypeOf e.Value Is Color Then
        ' Fills the whole cell with the color; ctlColorUI also reaches this method through the
        ' base PaintValue overload to draw its list swatches.
        Dim bgBrush As New SolidBrush(CType(e.Value, Color))
        e.Graphics.FillRectangle(bgBrush, e.Bounds)
        bgBrush.Dispose()
      End If
    End Sub
    Public ReadOnly Property ShowDialog As Boolean
      Get
        Return mColorUI.ShowDialog
      End Get
    End Property
  End Class
End Namespace
