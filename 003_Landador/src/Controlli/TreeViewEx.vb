' Shows the selected node of a TreeView in its own configurable colours by recolouring the node
' itself. OnAfterSelect calls selectNode, which restores the previous node to the tree's colours
' and records the new one in mLastSelectedNode. HideSelection is forced to True and exposed only
' as a hidden read-only property. New colour values apply only to nodes selected after the change.
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms

Namespace Controlli
Public Class TreeViewEx
    Inherits System.Windows.Forms.TreeView

    Public Sub New()
        ' With HideSelection True, the native highlight disappears when the tree loses focus,
        ' leaving only the node colours set here.
        MyBase.HideSelection = True
    End Sub

    Private Sub selectNode(ByVal node As System.Windows.Forms.TreeNode)
        'keep track of the last selected node.
        If mLastSelectedNode IsNot Nothing Then
            ' Resets the previous node to the tree's colours, which discards any colours that node
            ' had of its own.
            mLastSelectedNode.BackColor = Me.BackColor
            mLastSelectedNode.ForeColor = Me.ForeColor
        End If
        mLastSelectedNode = node
        'change the colors.
        node.BackColor = mSelectedBackColor
        node.ForeColor = mSelectedForeColor
    End Sub

    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.OnAfterSelect(e)
        Me.selectNode(e.Node)
    End Sub

    <System.ComponentModel.DefaultValue(GetType(Color), "HighlightText"), _
     System.ComponentModel.Description("The fore color of selected node."), _
     System.ComponentModel.Category("Appearance")> _
    Public Property SelectedForeColor As Color
        Get
            Return mSelectedForeColor
        End Get
        Set(ByVal value As Color)
            ' Changing the colour does not repaint the current selection, only later ones.
            mSelectedForeColor = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "Highlight"), _
     System.ComponentModel.Description("The back color of selected node."), _
     System.ComponentModel.Category("Appearance")> _
    Public Property SelectedBackColor As Color
        Get
            Return mSelectedBackColor
        End Get
        Set(ByVal value As Color)
            mSelectedBackColor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
     Public Shadows ReadOnly Property HideSelection As Boolean
        Get
            Return MyBase.HideSelection
        End Get
    End Property

    Private mLastSelectedNode As TreeNode
    ''' <summary>
    ''' These defaults match the DefaultValue attributes so the designer does not serialise
    ''' unchanged colours.
    ''' </summary>
    Private mSelectedForeColor As Color = SystemColors.HighlightText
    Private mSelectedBackColor As Color = SystemColors.Highlight
End Class
End Namespace
