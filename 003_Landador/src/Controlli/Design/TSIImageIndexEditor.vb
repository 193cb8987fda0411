' Paints a thumbnail beside a ToolStripItem image property in the property grid. The picture comes
' from the ImageList of the item's owning ToolStrip, looked up by integer index or by string key.
Imports Landador.Extensions

Namespace Controlli.Design
  Public Class TSIImageIndexEditor
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetPaintValueSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
      Return True
    End Function

    Public Overrides Sub PaintValue(ByVal e As System.Drawing.Design.PaintValueEventArgs)
      If e.Context.Instance IsNot Nothing Then
        Dim lst As ImageList = Nothing
        If TypeOf e.Context.Instance Is ToolStripItem Then
          lst = CType(e.Context.Instance, ToolStripItem).Owner.ImageList
        End If
        If lst IsNot Nothing Then
          Dim v As Object = e.Value

          If TypeOf v Is Integer Then
            Dim idx As Integer = CType(v, Integer)

            ' An index of -1 means no image. Any other index or key the ImageList cannot resolve
            ' throws inside the Try, and the exception is ignored, leaving the cell blank.
            If idx <> -1 Then
              Try
                e.Graphics.DrawImage(lst.Images(idx), e.Bounds)
              Catch ex As Exception
              End Try
            End If
          Else
            ' Any value that is not an Integer is handled as a key.
            Dim s As String = CType(v, String)

            If s.IsNotEmptyOrWhiteSpace Then
              Try
                e.Graphics.DrawImage(lst.Images(s), e.Bounds)
              Catch ex As Exception
              End Try
            End If
          End If
        End If
      End If
    End Sub
  End Class
End Namespace
