' Paints a ToolStripItem's image thumbnail in the property grid by looking up a string key in the
' owning ToolStrip's ImageList; values that are not strings draw nothing.
Imports Landador.Extensions

Namespace Controlli.Design
  Public Class TSIImageKeyEditor
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetPaintValueSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
      Return True
    End Function

    Public Overrides Sub PaintValue(ByVal e As System.Drawing.Design.PaintValueEventArgs)
      Dim lst As ImageList = Nothing
      If TypeOf e.Context.Instance Is ToolStripItem Then
        lst = CType(e.Context.Instance, ToolStripItem).Owner.ImageList
      End If
      If lst IsNot Nothing Then
        Dim v As Object = e.Value

        If TypeOf v Is String Then
          Dim s As String = CType(v, String)

          If s.IsNotEmptyOrWhiteSpace Then
            ' A key missing from the list makes the draw throw, and the exception is swallowed so
            ' the cell stays empty.
            Try
              e.Graphics.DrawImage(lst.Images(s), e.Bounds)
            Catch ex As Exception
            End Try
          End If
        End If
      End If
    End Sub
  End Class
End Namespace
