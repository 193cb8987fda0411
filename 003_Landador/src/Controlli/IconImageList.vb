' Two image lists that fill the inherited ImageList with the same keyed icons from
' ImageListCommon, one at 16x16 pixels and one at 32x32, both 32-bit colour.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Controlli
Public Class IconImageList
    Inherits ImageListBase

    Protected Overrides Sub Initialize()
        ImageList.ImageSize = New Size(16, 16)
        ImageList.ColorDepth = ColorDepth.Depth32Bit
        ImageList.TransparentColor = Color.Transparent

        ' Each shared entry is added under its own key, so both lists offer the same keys.
        For Each entry As ImageListCommon.KeyIcon In ImageListCommon.GetImageList
            AddIcon(entry.Key, entry.Icon)
        Next
    End Sub
End Class

Public Class IconImageList32
    Inherits ImageListBase

    Protected Overrides Sub Initialize()
        ' This is the only difference from IconImageList.
        ImageList.ImageSize = New Size(32, 32)
        ImageList.ColorDepth = ColorDepth.Depth32Bit
        ImageList.TransparentColor = Color.Transparent

        For Each entry As ImageListCommon.KeyIcon In ImageListCommon.GetImageList
            AddIcon(entry.Key, entry.Icon)
        Next
    End Sub
End Class
End Namespace
