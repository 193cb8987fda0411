Imports System.ComponentModel

Namespace Controlli
    ''' <summary>
    ''' Component that holds an ImageList filled by Initialize in the derived class, and hands its
    ''' images to controls and tool strip items by key or index, as the designers set them.
    ''' </summary>
    <ToolboxItem(True)>
    Public MustInherit Class ImageListBase
        Inherits Component

        Private ReadOnly mImageList As New ImageList
        Private ReadOnly mKeysTSI As New Dictionary(Of ToolStripItem, String)

        Public Sub New()
            Initialize()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        ''' <summary>Sets size and depth of ImageList and adds its images.</summary>
        Protected MustOverride Sub Initialize()

        <Browsable(False)>
        Public ReadOnly Property ImageList As ImageList
            Get
                Return mImageList
            End Get
        End Property

        Protected Sub AddIcon(ByVal key As String, ByVal icon As Icon)
            If icon IsNot Nothing Then mImageList.Images.Add(key, icon)
        End Sub

        ''' <summary>With True, the target's ImageList property (control or tool strip) gets this list.</summary>
        Public Sub SetImageList(ByVal target As Object, ByVal value As Boolean)
            setListProperty(target, "ImageList", value)
        End Sub

        Public Sub SetSmallImageList(ByVal target As Object, ByVal value As Boolean)
            setListProperty(target, "SmallImageList", value)
        End Sub

        Public Sub SetLargeImageList(ByVal target As Object, ByVal value As Boolean)
            setListProperty(target, "LargeImageList", value)
        End Sub

        Public Sub SetImageKey(ByVal target As Object, ByVal key As String)
            If String.IsNullOrEmpty(key) Then Exit Sub
            setImage(target, mImageList.Images(key))
        End Sub

        Public Sub SetImageIndex(ByVal target As Object, ByVal index As Integer)
            If index >= 0 AndAlso index < mImageList.Images.Count Then setImage(target, mImageList.Images(index))
        End Sub

        ''' <summary>Gives the item the image of key and remembers the key (GetImageKeyTSI).</summary>
        Public Sub SetImageKeyTSI(ByVal item As ToolStripItem, ByVal key As String)
            mKeysTSI(item) = key
            If Not String.IsNullOrEmpty(key) AndAlso mImageList.Images.ContainsKey(key) Then item.Image = mImageList.Images(key)
        End Sub

        Public Function GetImageKeyTSI(ByVal item As ToolStripItem) As String
            Dim key As String = Nothing
            mKeysTSI.TryGetValue(item, key)
            Return key
        End Function

        Public Sub SetImageIndexTSI(ByVal item As ToolStripItem, ByVal index As Integer)
            If index >= 0 AndAlso index < mImageList.Images.Count Then item.Image = mImageList.Images(index)
        End Sub

        Private Sub setListProperty(ByVal target As Object, ByVal name As String, ByVal value As Boolean)
            If Not value OrElse target Is Nothing Then Exit Sub
            Dim p = target.GetType.GetProperty(name, GetType(ImageList))
            If p IsNot Nothing Then p.SetValue(target, mImageList, Nothing)
        End Sub

        Private Sub setImage(ByVal target As Object, ByVal img As Image)
            If img Is Nothing OrElse target Is Nothing Then Exit Sub
            Dim p = target.GetType.GetProperty("Image", GetType(Image))
            If p IsNot Nothing Then p.SetValue(target, img, Nothing)
        End Sub
    End Class
End Namespace
