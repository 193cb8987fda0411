' Extracts a shell thumbnail for a CShItem as a GDI+ bitmap. ExtractThumbNail gets the item's
' parent IShellFolder and its relative PIDL, then asks the folder for an IExtractImage. It passes
' the wanted size and a 32-bit depth through GetLocation, then calls Extract to get an HBITMAP.
' That handle is wrapped with FromHbitmap and handed to CreateTransparentBitmap, which keeps the
' alpha bytes and returns a premultiplied-ARGB copy. Any exception yields Nothing. The Finally
' block deletes the HBITMAP and releases the COM objects on every path.
Imports System.Drawing.Design
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Drawing
Imports Landador.WinControl
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Landador.Win32
Imports System.Runtime.InteropServices

Namespace Controlli
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
Public NotInheritable Class Thumbnail

	Private Sub New()
	End Sub

	''' <summary>
	''' Wrapping orig's locked pixel memory in a 32bppArgb bitmap with the same stride makes the
	''' fourth byte of each pixel read as alpha. The per-pixel copy treats each row as exactly Width
	''' 32-bit values, so orig must be a 32-bit format whose stride is Width*4.
	''' </summary>
	Private Shared Function CreateTransparentBitmap(ByVal orig As Bitmap) As Bitmap

		Dim BitmapData(1) As Drawing.Imaging.BitmapData

		Dim r As New Rectangle(0, 0, orig.Width, orig.Height)


		Dim ARGB(orig.Width * orig.Height - 1) As Integer
		Dim ARGB_NEW(orig.Width * orig.Height - 1) As Integer

		BitmapData(0) = orig.LockBits(r, System.Drawing.Imaging.ImageLockMode.[ReadOnly], orig.PixelFormat)

		Dim newImage As New Bitmap(BitmapData(0).Width, BitmapData(0).Height, BitmapData(0).Stride, System.Drawing.Imaging.PixelFormat.Format32bppArgb, BitmapData(0).Scan0)

		BitmapData(1) = newImage.LockBits(r, System.Drawing.Imaging.ImageLockMode.[WriteOnly], newImage.PixelFormat)


		Marshal.Copy(BitmapData(0).Scan0, ARGB, 0, orig.Width * orig.Height)
		Marshal.Copy(BitmapData(1).Scan0, ARGB_NEW, 0, orig.Width * orig.Height)
		Dim h, w As Integer
		For h = 0 To orig.Height - 1
			For w = 0 To orig.Width - 1
				ARGB_NEW(h * orig.Width + w) = ARGB(h * orig.Width + w)
			Next w
		Next h

		Marshal.Copy(ARGB, 0, BitmapData(0).Scan0, orig.Width * orig.Height)
		Marshal.Copy(ARGB_NEW, 0, BitmapData(1).Scan0, orig.Width * orig.Height)
		orig.UnlockBits(BitmapData(0))
		newImage.UnlockBits(BitmapData(1))

		' newImage points into orig's buffer, and the premultiplied clone is a bitmap of its own,
		' so newImage can be disposed here and the result outlives orig.
		Dim result As Bitmap = newImage.Clone(r, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
		newImage.Dispose()
		Return result
	End Function

#Region " Public Shared "


	Public Shared Function ExtractThumbNail(ByVal file As CShItem) As Bitmap
		' The default request is 96 by 96 pixels.
		Return ExtractThumbNail(file, New Size(96, 96))
	End Function


	Public Shared Function ExtractThumbNail(ByVal file As CShItem, ByVal imageSize As Size) As Bitmap
		Dim returnBmp As Bitmap = Nothing
		Dim myHbitmap As IntPtr = IntPtr.Zero
		Dim extractImage As IExtractImage = Nothing
		Dim iUnknown As IUnknown = Nothing

		Dim ppv As IntPtr = IntPtr.Zero
		Dim sf As IShellFolder = CShItem.GetParentIShellFolder(file.PIDL, ppv)
		Try
			Dim prgf As Integer = 0
			Dim iidIEI As New System.Guid("{bb2e617c-0920-11d1-9a0b-00c04fc2d6c1}")

			' A failing HRESULT becomes an exception, which the Catch turns into a Nothing result.
			Dim hr As Integer = sf.GetUIObjectOf(IntPtr.Zero, 1, New IntPtr() {ppv}, iidIEI, prgf, iUnknown)
			If hr <> 0 Then
				Marshal.ThrowExceptionForHR(hr)
			End If
			extractImage = DirectCast(iUnknown, IExtractImage)
			If extractImage IsNot Nothing Then
				Dim sb As New StringBuilder(260, 260)
				Dim sz As SIZE32
				sz.cx = imageSize.Width
				sz.cy = imageSize.Height
				Dim flags As Integer = 0
				Dim clrDepth As Integer = 32
				Dim grfFlags As Integer = &H240

				extractImage.GetLocation(sb, sb.Capacity, flags, sz, clrDepth, grfFlags)

				extractImage.[Extract](myHbitmap)
				If Not (myHbitmap.Equals(IntPtr.Zero)) Then
					' The Using disposes only the GDI+ wrapper. The HBITMAP itself is deleted in
					' the Finally block.
					Using hBmp As Bitmap = Bitmap.FromHbitmap(myHbitmap)
						returnBmp = CreateTransparentBitmap(hBmp)
					End Using
				End If
				Return returnBmp
			Else
				Return Nothing
			End If

		Catch ex As Exception
			Return Nothing
		Finally
			If Not (myHbitmap.Equals(IntPtr.Zero)) Then
				Gdi32.DeleteObject(myHbitmap)
			End If
			If iUnknown IsNot Nothing Then
				Marshal.ReleaseComObject(iUnknown)
				iUnknown = Nothing
				extractImage = Nothing
			End If
			If sf IsNot Nothing Then
				Marshal.ReleaseComObject(sf)
				sf = Nothing
			End If
			If extractImage IsNot Nothing Then
				Marshal.ReleaseComObject(extractImage)
				extractImage = Nothing
			End If
			ppv = IntPtr.Zero
		End Try
	End Function

#End Region

End Class
End Namespace
