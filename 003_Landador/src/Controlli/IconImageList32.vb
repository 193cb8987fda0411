' Fills the image list with 32x32, 32-bit, transparent-backed icons, adding every key and icon
' pair from ImageListCommon.GetImageList in order.
Namespace Controlli
Public Class IconImageList32
    Inherits ImageListBase
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overloads Overrides Sub Initialize()
        ImageList.ImageSize = New System.Drawing.Size(32, 32)
        ImageList.ColorDepth = ColorDepth.Depth32Bit
        ImageList.TransparentColor = Color.Transparent
        For Each kIcon As ImageListCommon.KeyIcon In ImageListCommon.GetImageList
            AddIcon(kIcon.Key, kIcon.Icon)
        Next
    End Sub

End Class
End Namespace
