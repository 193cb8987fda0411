' Designer for scrollable controls that is generic over a DesignerActionList type. Its smart-tag
' action lists come from a creator field built for that type, which is handed the designed
' component each time they are read.
Namespace Controlli.Design
<Security.Permissions.PermissionSetAttribute(Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class McScrollableControlDesigner(Of DesignerActionList_Class As System.ComponentModel.Design.DesignerActionList)
    Inherits System.Windows.Forms.Design.ScrollableControlDesigner

    Private mActionListCreator As New DesignerActionListCreator(Of DesignerActionList_Class)

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property ActionLists() As System.ComponentModel.Design.DesignerActionListCollection
        Get
            Return mActionListCreator.GetActionListCollection(Me.Component)
        End Get
    End Property
End Class
End Namespace
