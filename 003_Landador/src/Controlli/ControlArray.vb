' A non-visual component that groups Windows Forms controls so they can be configured and handled
' as one unit. Most property setters push the value to every member control by reflection through
' SetProperty, then keep a private copy that the getter returns and the designer serializes.
' Geometry properties such as Left, Top, Width and Size are computed from the bounding rectangle
' of the members. Each member's events are relayed through this component's events of the same
' name, so one handler serves the whole group. Relay handlers are attached when a control joins
' the collection while EventsShouldExecute is True, and detached when it leaves or when that flag
' is cleared.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Namespace Controlli
''' <summary>
''' With Click as the default event, double-clicking the component in the designer creates a Click
''' handler, and that handler then receives clicks from every member control.
''' </summary>
<DefaultEvent("Click")> _
<DefaultProperty("Controls")> _
<Designer(GetType(ControlArrayDesigner))> _
Public Class ControlArray
    Inherits Component

#Region "ControlArray members"
    ''' <summary>
    ''' Hidden from the property grid and never serialized, so this flag can only be changed from
    ''' code at run time. It starts True because of its field initializer.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property EventsShouldExecute() As Boolean
        Get
            Return _EventsShouldExecute
        End Get
        Set(ByVal Value As Boolean)
            ' Handlers are added or removed only when the value really changes. Setting True twice
            ' would otherwise attach every relay a second time to each control, and each event
            ' would then be raised twice.
            If Value <> _EventsShouldExecute Then
                For Each ctl As Control In Controls
                    If Value Then
                        AddHandlers(ctl)
                    Else
                        RemoveHandlers(ctl)
                    End If
                Next
            End If
            ' Sits outside the If, so assigning the current value leaves the flag as it was and
            ' touches no handlers.
            _EventsShouldExecute = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents so that Controls_CollectionChanged can be wired through Handles.
    ''' Assigning a new collection to this field moves that wiring to the new instance. The field is
    ''' created lazily by the Controls getter.
    ''' </summary>
    Private WithEvents mControls As ControlCollection

    ''' <summary>
    ''' Keeps the event relays in step with collection membership, so only controls in the array
    ''' feed this component's events.
    ''' </summary>
    Private Sub Controls_CollectionChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs) Handles mControls.CollectionChanged
        ' e.Element is cast without a check, so the collection must hold only Control instances;
        ' any other element makes the cast throw InvalidCastException.
        Dim Control As Control = CType(e.Element, Control)
        ' A control added while forwarding is off gets no handlers here. It picks them up later
        ' when EventsShouldExecute is set to True, because that setter walks the whole collection.
        If e.Action = CollectionChangeAction.Add AndAlso Me.EventsShouldExecute = True Then
            AddHandlers(Control)
        End If
        ' RemoveHandler for a delegate that was never attached does nothing in .NET, so removing
        ' on every Remove is harmless even when the control joined while forwarding was off.
        If e.Action = CollectionChangeAction.Remove Then
            ' I remove always the event handlers when it is removed from the collection
            ' otherwise it generates an error when I drop and remove this component, for each control of the array,
            ' with no handlers still present
            RemoveHandlers(Control)
        End If
    End Sub

    ''' <summary>
    ''' Used to invalidate the designer support for right click menu in collection editor
    ''' </summary>
    Private Sub Designer_RightClickSupportChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' TypeDescriptor.Refresh drops the cached property and attribute information for this
        ' instance, which forces the designer to query it again.
        TypeDescriptor.Refresh(Me)
    End Sub
#End Region

#Region "Properties that must reference .NET Design-Time"
    ''' <summary>
    ''' Like the other pass-through properties, the setter first writes the value to every member
    ''' through SetProperty and only then stores it. If a member lacks the property, SetProperty
    ''' throws, the field keeps its old value, and members earlier in the collection have already
    ''' been changed.
    ''' </summary>
    <DefaultValue("")> _
    <Category("Accessibility")> _
    Public Property AccessibleDescription() As String
        Get
            Return _AccessibleDescription
        End Get
        Set(ByVal Value As String)
            ' The getter reports the last value set through this component, not the members'
            ' current values, so a member edited directly can differ from what this property
            ' shows.
            SetProperty("AccessibleDescription", Value)
            _AccessibleDescription = Value
        End Set
    End Property

    <DefaultValue("")> _
    <Category("Accessibility")> _
    Public Property AccessibleName() As String
        Get
            Return _AccessibleName
        End Get
        Set(ByVal Value As String)
            SetProperty("AccessibleName", Value)
            _AccessibleName = Value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue given as a type plus a string is converted through the enum's type converter,
    ''' so "Default" maps to AccessibleRole.Default, the same value as the field initializer.
    ''' </summary>
    <DefaultValue(GetType(System.Windows.Forms.AccessibleRole), "Default")> _
    <Category("Accessibility")> _
    Public Property AccessibleRole() As AccessibleRole
        Get
            Return _AccessibleRole
        End Get
        Set(ByVal Value As AccessibleRole)
            SetProperty("AccessibleRole", Value)
            _AccessibleRole = Value
        End Set
    End Property

    <DefaultValue(False)> _
    <Category("Behavior")> _
    Public Property AllowDrop() As Boolean
        Get
            Return _AllowDrop
        End Get
        Set(ByVal Value As Boolean)
            SetProperty("AllowDrop", Value)
            _AllowDrop = Value
        End Set
    End Property

    ''' <summary>
    ''' The default "Top, Left" matches the initializer of _Anchor, so the designer writes no code
    ''' for an anchor that was never changed.
    ''' </summary>
    <DefaultValue(GetType(AnchorStyles), "Top, Left")> _
    <Category("Layout")> _
    Public Property Anchor() As AnchorStyles
        Get
            Return _Anchor
        End Get
        Set(ByVal Value As AnchorStyles)
            SetProperty("Anchor", Value)
            _Anchor = Value
        End Set
    End Property

    ''' <summary>
    ''' The designer finds this method by name through the ShouldSerialize&lt;Property&gt; pattern.
    ''' Color cannot be given as a constant DefaultValue, so this method decides serialization
    ''' instead: BackColor is written only when it differs from Control.DefaultBackColor.
    ''' </summary>
    Private Function ShouldSerializeBackColor() As Boolean
        Return Not _BackColor.Equals(System.Windows.Forms.Control.DefaultBackColor)
    End Function

    <Category("Appearance")> _
    Public Property BackColor() As System.Drawing.Color
        Get
            Return _BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            SetProperty("BackColor", Value)
            _BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing passes Nothing to every member's BackgroundImage, which clears the image
    ''' on all of them.
    ''' </summary>
    <DefaultValue(GetType(System.Drawing.Image), "Nothing")> _
    <Category("Appearance")> _
    Public Shadows Property BackgroundImage() As Image
        Get
            Return _BackgroundImage
        End Get
        Set(ByVal Value As Image)
            SetProperty("BackgroundImage", Value)
            _BackgroundImage = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter gives the lowest bottom edge among the members. The setter moves each control
    ''' vertically so that its own bottom equals Value, aligning all bottoms without resizing any
    ''' control.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Property Bottom() As Integer
        Get
            Return GetClientRectangle.Bottom
        End Get
        Set(ByVal Value As Integer)
            For Each ctl As Control In Controls
                ' Each control gets its own Top, so SetProperty, which writes one value to all
                ' members, cannot be used here. Example: Value 200 and a control of height 30
                ' gives Top 170.
                ctl.Top = Value - ctl.Height
            Next
        End Set
    End Property

    <DefaultValue(True)> _
    <Category("Focus")> _
    Public Property CausesValidation() As Boolean
        Get
            Return _CausesValidation
        End Get
        Set(ByVal Value As Boolean)
            SetProperty("CausesValidation", Value)
            _CausesValidation = Value
        End Set
    End Property

    ''' <summary>
    ''' The bounding box of all members in their parent's coordinates, because it is built from each
    ''' control's Top, Left, Bottom and Right. It is an empty rectangle when the array has no
    ''' members.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property ClientRectangle() As Drawing.Rectangle
        Get
            Return GetClientRectangle()
        End Get
    End Property
    ''' <summary>
    ''' Not supported (set)
    ''' </summary>
    Public WriteOnly Property Text() As String
        Set(ByVal Value As String)
            ' There is no getter or backing field, since members may hold different texts.
            ' Assigning gives every control the same text, and it raises ArgumentException if any
            ' member has no Text property.
            SetProperty("Text", Value)
        End Set
    End Property

    ''' <summary>
    ''' ClientSize, Size, Width and Height all derive from the same bounding box, so they change
    ''' whenever any member moves or resizes.
    ''' </summary>
    <Browsable(False)> _
Public ReadOnly Property ClientSize() As System.Drawing.Size
        Get
            Return GetClientRectangle.Size
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property ContainsFocus() As Boolean
        Get
            ' True as soon as any member, or a child of a member, holds focus.
            Return GetContainsFocus()
        End Get
    End Property

    ''' <summary>
    ''' The same ContextMenu instance is assigned to every member, so all of them share one menu.
    ''' </summary>
    <DefaultValue(GetType(System.Windows.Forms.ContextMenu), "Nothing")> _
    <Category("Behavior")> _
Public Property ContextMenu() As System.Windows.Forms.ContextMenu
        Get
            Return _ContextMenu
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenu)
            SetProperty("ContextMenu", Value)
            _ContextMenu = Value
        End Set
    End Property

    ''' <summary>
    ''' Content serialization makes the designer write code that fills the existing collection item
    ''' by item rather than creating a new one. Items are edited with ControlCollectionEditor.
    ''' </summary>
    <Category("Data")> _
    <Editor(GetType(ControlCollectionEditor), GetType(UITypeEditor))> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
Public Overloads Property Controls() As ControlCollection
        Get
            ' Lazy creation means the getter never returns Nothing. Even after the setter is given
            ' Nothing, the next read replaces it with an empty collection.
            If mControls Is Nothing Then Me.mControls = New ControlCollection
            Return mControls
        End Get
        Set(ByVal Value As ControlCollection)
            ' This assignment only rewires CollectionChanged to the new collection. It attaches no
            ' relays to controls already inside that collection; only later add and remove
            ' notifications pass through Controls_CollectionChanged.
            mControls = Value
        End Set
    End Property

    <DefaultValue(GetType(System.Windows.Forms.Cursor), "Default")> _
    <Category("Appearance")> _
    Public Property Cursor() As System.Windows.Forms.Cursor
        Get
            Return _Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            SetProperty("Cursor", Value)
            _Cursor = Value
        End Set
    End Property

    ''' <summary>
    ''' Same value as ClientRectangle, the members' bounding box, because this component has no
    ''' padding or scrolling of its own.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property DisplayRectangle() As System.Drawing.Rectangle
        Get
            Return GetClientRectangle()
        End Get
    End Property

    ''' <summary>
    ''' Every member gets the same DockStyle, so docking several members to the same edge stacks
    ''' them against that edge.
    ''' </summary>
    <DefaultValue(GetType(DockStyle), "None")> _
    <Category("Layout")> _
    Public Property Dock() As DockStyle
        Get
            Return _Dock
        End Get
        Set(ByVal Value As DockStyle)
            SetProperty("Dock", Value)
            _Dock = Value
        End Set
    End Property

    <DefaultValue(True)> _
    <Category("Behavior")> _
    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal Value As Boolean)
            SetProperty("Enabled", Value)
            _Enabled = Value
        End Set
    End Property

    ' Add ShouldSerializeFont to propagate the value of property even if it is equal to the default value
    ' (similar to what happen when user set a Form Font with ADD). So, when ADD is used, I surely want to assign the value.
    Private Function ShouldSerializeFont() As Boolean
        ' The test uses reference identity (Is), so a Font equal to the default but created as a
        ' different object still counts as changed. Only the exact DefaultFont instance, which
        ' _Font holds initially, is skipped.
        Return Not _Font Is System.Windows.Forms.Control.DefaultFont
    End Function

    <Category("Appearance")> _
    Public Property Font() As System.Drawing.Font
        Get
            Return _Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            SetProperty("Font", Value)
            _Font = Value
        End Set
    End Property

    ' Add ShouldSerializeForeColor to propagate the value of property even if it is equal to the default value
    ' (similar to what happen when user set a Form ForeColor with ADD). So, when ADD is used, I surely want to assign the value.
    Private Function ShouldSerializeForeColor() As Boolean
        ' Unlike ShouldSerializeFont, this compares with Color.Equals, so a color equal in value
        ' to DefaultForeColor is not serialized.
        Return Not _ForeColor.Equals(System.Windows.Forms.Control.DefaultForeColor)
    End Function

    <Category("Appearance")> _
    Public Property ForeColor() As System.Drawing.Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            SetProperty("ForeColor", Value)
            _ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports whether the array has any member. It does not check whether the members themselves
    ''' have child controls.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property HasChildren() As Boolean
        Get
            Return Me.Controls.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Example: members at Top 10 with height 20 and at Top 50 with height 30 give a box from 10 to
    ''' 80, so Height is 70.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Height() As Integer
        Get
            Return GetClientRectangle.Height
        End Get
    End Property

    <DefaultValue(GetType(ImeMode), "Inherit")> _
    <Category("Behavior")> _
Public Property ImeMode() As ImeMode
        Get
            Return _ImeMode
        End Get
        Set(ByVal Value As ImeMode)
            SetProperty("ImeMode", Value)
            _ImeMode = Value
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
Public Property IsAccessible() As Boolean
        Get
            Return _IsAccessible
        End Get
        Set(ByVal Value As Boolean)
            SetProperty("IsAccessible", Value)
            _IsAccessible = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the leftmost member edge, computed each time and with no backing field.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
Public Property Left() As Integer
        Get
            Return GetClientRectangle.Left
        End Get
        Set(ByVal Value As Integer)
            ' Writes the same Left to every member, which aligns their left edges. The later
            ' getter then returns Value, provided there is at least one member.
            SetProperty("Left", Value)
        End Set
    End Property

    <Browsable(False)> _
Public ReadOnly Property Location() As System.Drawing.Point
        Get
            Return GetClientRectangle.Location
        End Get
    End Property

    ''' <summary>
    ''' The setter aligns right edges. Example: Value 300 and a control width of 75 gives Left 225.
    ''' Widths stay unchanged.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Property Right() As Integer
        Get
            Return GetClientRectangle.Right
        End Get
        Set(ByVal Value As Integer)
            For Each ctl As Control In Controls
                ' Each control gets its own Left here, for the same reason as in the Bottom
                ' setter.
                ctl.Left = Value - ctl.Width
            Next
        End Set
    End Property

    <DefaultValue(GetType(RightToLeft), "Inherit")> _
       <Category("Appearance")> _
Public Property RightToLeft() As RightToLeft
        Get
            Return _RightToLeft
        End Get
        Set(ByVal Value As RightToLeft)
            SetProperty("RightToLeft", Value)
            _RightToLeft = Value
        End Set
    End Property

    <Browsable(False)> _
Public ReadOnly Property Size() As System.Drawing.Size
        Get
            Return GetClientRectangle.Size
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the topmost member edge, computed each time and with no backing field.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Property Top() As Integer
        Get
            Return GetClientRectangle.Top
        End Get
        Set(ByVal Value As Integer)
            ' Writes the same Top to every member, which aligns their top edges.
            SetProperty("Top", Value)
        End Set
    End Property

    <DefaultValue(True)> _
    <Category("Behavior")> _
    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal Value As Boolean)
            SetProperty("Visible", Value)
            _Visible = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Width() As Integer
        Get
            Return GetClientRectangle.Width
        End Get
    End Property
#End Region


#Region "Public Events of Control"
    ''' <summary>
    ''' Every event in this region follows the same pattern: a delegate, an event, and a protected
    ''' On method. AddHandlers attaches the On methods directly to the member controls, so a
    ''' handler's sender is the member that fired, not this component, and handlers can tell members
    ''' apart by sender.
    ''' </summary>
    Public Delegate Sub BackColorChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event BackColorChanged As BackColorChangedEventHandler
    Protected Sub OnBackColorChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent BackColorChanged(sender, e)
    End Sub

    Public Delegate Sub BackgroundImageChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event BackgroundImageChanged As BackgroundImageChangedEventHandler
    Protected Sub OnBackgroundImageChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent BackgroundImageChanged(sender, e)
    End Sub

    Public Delegate Sub BindingContextChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event BindingContextChanged As BindingContextChangedEventHandler
    Protected Sub OnBindingContextChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent BindingContextChanged(sender, e)
    End Sub

    Public Delegate Sub CausesValidationChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event CausesValidationChanged As CausesValidationChangedEventHandler
    Protected Sub OnCausesValidationChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CausesValidationChanged(sender, e)
    End Sub

    Public Delegate Sub ChangeUICuesEventHandler(ByVal sender As Object, ByVal e As UICuesEventArgs)
    Public Shadows Event ChangeUICues As ChangeUICuesEventHandler
    Protected Sub OnChangeUICues(ByVal sender As Object, ByVal e As UICuesEventArgs)
        RaiseEvent ChangeUICues(sender, e)
    End Sub

    ''' <summary>
    ''' Relays Click from any member. Because Click is the default event, this is the handler the
    ''' designer creates for the component.
    ''' </summary>
    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event Click As ClickEventHandler
    Protected Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Click(sender, e)
    End Sub

    Public Delegate Sub ContextMenuChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event ContextMenuChanged As ContextMenuChangedEventHandler
    Protected Sub OnContextMenuChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ContextMenuChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Raised when a child control is added inside a member control. A control joining this array
    ''' raises the collection's CollectionChanged instead.
    ''' </summary>
    Public Delegate Sub ControlAddedEventHandler(ByVal sender As Object, ByVal e As ControlEventArgs)
    Public Shadows Event ControlAdded As ControlAddedEventHandler
    Protected Sub OnControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
        RaiseEvent ControlAdded(sender, e)
    End Sub

    Public Delegate Sub ControlRemovedEventHandler(ByVal sender As Object, ByVal e As ControlEventArgs)
    Public Shadows Event ControlRemoved As ControlRemovedEventHandler
    Protected Sub OnControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs)
        RaiseEvent ControlRemoved(sender, e)
    End Sub

    Public Delegate Sub CursorChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event CursorChanged As CursorChangedEventHandler
    Protected Sub OnCursorChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CursorChanged(sender, e)
    End Sub

    Public Delegate Sub DockChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event DockChanged As DockChangedEventHandler
    Protected Sub OnDockChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DockChanged(sender, e)
    End Sub

    Public Delegate Sub DoubleClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event DoubleClick As DoubleClickEventHandler
    Protected Sub OnDoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' The DragEventArgs object is passed on unchanged, so setting e.Effect in a handler sets it
    ''' for the drag on the member that raised the event.
    ''' </summary>
    Public Delegate Sub DragDropEventHandler(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Shadows Event DragDrop As DragDropEventHandler
    Protected Sub OnDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        RaiseEvent DragDrop(sender, e)
    End Sub

    Public Delegate Sub DragEnterEventHandler(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Shadows Event DragEnter As DragEnterEventHandler
    Protected Sub OnDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        RaiseEvent DragEnter(sender, e)
    End Sub

    Public Delegate Sub DragOverEventHandler(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Shadows Event DragOver As DragOverEventHandler
    Protected Sub OnDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        RaiseEvent DragOver(sender, e)
    End Sub

    Public Delegate Sub DragLeaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event DragLeave As DragLeaveEventHandler
    Protected Sub OnDragLeave(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent DragLeave(sender, e)
    End Sub

    Public Delegate Sub EnabledChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event EnabledChanged As EnabledChangedEventHandler
    Protected Sub OnEnabledChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent EnabledChanged(sender, e)
    End Sub

    Public Delegate Sub EnterEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event Enter As EnterEventHandler
    Protected Sub OnEnter(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Enter(sender, e)
    End Sub

    Public Delegate Sub FontChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event FontChanged As FontChangedEventHandler
    Protected Sub OnFontChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent FontChanged(sender, e)
    End Sub

    Public Delegate Sub ForeColorChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event ForeColorChanged As ForeColorChangedEventHandler
    Protected Sub OnForeColorChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ForeColorChanged(sender, e)
    End Sub

    Public Delegate Sub GiveFeedbackEventHandler(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)
    Public Shadows Event GiveFeedback As GiveFeedbackEventHandler
    Protected Sub OnGiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)
        RaiseEvent GiveFeedback(sender, e)
    End Sub

    Public Delegate Sub GotFocusEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event GotFocus As GotFocusEventHandler
    Protected Sub OnGotFocus(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent GotFocus(sender, e)
    End Sub

    Public Delegate Sub HandleCreatedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event HandleCreated As HandleCreatedEventHandler
    Protected Sub OnHandleCreated(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent HandleCreated(sender, e)
    End Sub

    Public Delegate Sub HandleDestroyedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event HandleDestroyed As HandleDestroyedEventHandler
    Protected Sub OnHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent HandleDestroyed(sender, e)
    End Sub

    Public Delegate Sub HelpRequestedEventHandler(ByVal sender As Object, ByVal e As HelpEventArgs)
    Public Shadows Event HelpRequested As HelpRequestedEventHandler
    Protected Sub OnHelpRequested(ByVal sender As Object, ByVal e As HelpEventArgs)
        RaiseEvent HelpRequested(sender, e)
    End Sub

    Public Delegate Sub ImeModeChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event ImeModeChanged As ImeModeChangedEventHandler
    Protected Sub OnImeModeChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ImeModeChanged(sender, e)
    End Sub

    Public Delegate Sub InvalidatedEventHandler(ByVal sender As Object, ByVal e As InvalidateEventArgs)
    Public Shadows Event Invalidated As InvalidatedEventHandler
    Protected Sub OnInvalidated(ByVal sender As Object, ByVal e As InvalidateEventArgs)
        RaiseEvent Invalidated(sender, e)
    End Sub

    ''' <summary>
    ''' The same KeyEventArgs instance reaches the handler, so setting Handled or SuppressKeyPress
    ''' takes effect on the member control that raised the event.
    ''' </summary>
    Public Delegate Sub KeyDownEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Shadows Event KeyDown As KeyDownEventHandler
    Protected Sub OnKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        RaiseEvent KeyDown(sender, e)
    End Sub

    Public Delegate Sub KeyPressEventHandler(ByVal sender As Object, ByVal e As KeyPressEventArgs)
    Public Shadows Event KeyPress As KeyPressEventHandler
    Protected Sub OnKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        RaiseEvent KeyPress(sender, e)
    End Sub

    Public Delegate Sub KeyUpEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Shadows Event KeyUp As KeyUpEventHandler
    Protected Sub OnKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        RaiseEvent KeyUp(sender, e)
    End Sub

    Public Delegate Sub LayoutEventHandler(ByVal sender As Object, ByVal e As LayoutEventArgs)
    Public Shadows Event Layout As LayoutEventHandler
    Protected Sub OnLayout(ByVal sender As Object, ByVal e As LayoutEventArgs)
        RaiseEvent Layout(sender, e)
    End Sub

    Public Delegate Sub LeaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event Leave As LeaveEventHandler
    Protected Sub OnLeave(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Leave(sender, e)
    End Sub

    Public Delegate Sub LocationChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event LocationChanged As LocationChangedEventHandler
    Protected Sub OnLocationChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent LocationChanged(sender, e)
    End Sub

    Public Delegate Sub LostFocusEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event LostFocus As LostFocusEventHandler
    Protected Sub OnLostFocus(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent LostFocus(sender, e)
    End Sub

    Public Delegate Sub MouseDownEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Shadows Event MouseDown As MouseDownEventHandler
    Protected Sub OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        RaiseEvent MouseDown(sender, e)
    End Sub

    Public Delegate Sub MouseEnterEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event MouseEnter As MouseEnterEventHandler
    Protected Sub OnMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent MouseEnter(sender, e)
    End Sub

    Public Delegate Sub MouseHoverEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event MouseHover As MouseHoverEventHandler
    Protected Sub OnMouseHover(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent MouseHover(sender, e)
    End Sub

    Public Delegate Sub MouseLeaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event MouseLeave As MouseLeaveEventHandler
    Protected Sub OnMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent MouseLeave(sender, e)
    End Sub

    Public Delegate Sub MouseMoveEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Shadows Event MouseMove As MouseMoveEventHandler
    Protected Sub OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        RaiseEvent MouseMove(sender, e)
    End Sub

    Public Delegate Sub MouseUpEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Shadows Event MouseUp As MouseUpEventHandler
    Protected Sub OnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        RaiseEvent MouseUp(sender, e)
    End Sub

    Public Delegate Sub MouseWheelEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Shadows Event MouseWheel As MouseWheelEventHandler
    Protected Sub OnMouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        RaiseEvent MouseWheel(sender, e)
    End Sub

    Public Delegate Sub MoveEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event Move As MoveEventHandler
    Protected Sub OnMove(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Move(sender, e)
    End Sub

    ''' <summary>
    ''' e.Graphics belongs to the member being painted, so drawing coordinates are relative to that
    ''' member, not to the array's bounding box.
    ''' </summary>
    Public Delegate Sub PaintEventHandler(ByVal sender As Object, ByVal e As PaintEventArgs)
    Public Shadows Event Paint As PaintEventHandler
    Protected Sub OnPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        RaiseEvent Paint(sender, e)
    End Sub

    Public Delegate Sub ParentChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event ParentChanged As ParentChangedEventHandler
    Protected Sub OnParentChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ParentChanged(sender, e)
    End Sub

    Public Delegate Sub QueryAccessibilityHelpEventHandler(ByVal sender As Object, ByVal e As QueryAccessibilityHelpEventArgs)
    Public Shadows Event QueryAccessibilityHelp As QueryAccessibilityHelpEventHandler
    Protected Sub OnQueryAccessibilityHelp(ByVal sender As Object, ByVal e As QueryAccessibilityHelpEventArgs)
        RaiseEvent QueryAccessibilityHelp(sender, e)
    End Sub

    Public Delegate Sub QueryContinueDragEventHandler(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
    Public Shadows Event QueryContinueDrag As QueryContinueDragEventHandler
    Protected Sub OnQueryContinueDrag(ByVal sender As Object, ByVal e As QueryContinueDragEventArgs)
        RaiseEvent QueryContinueDrag(sender, e)
    End Sub

    Public Delegate Sub ResizeEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event Resize As ResizeEventHandler
    Protected Sub OnResize(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Resize(sender, e)
    End Sub

    Public Delegate Sub RightToLeftChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event RightToLeftChanged As RightToLeftChangedEventHandler
    Protected Sub OnRightToLeftChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent RightToLeftChanged(sender, e)
    End Sub

    Public Delegate Sub SizeChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event SizeChanged As SizeChangedEventHandler
    Protected Sub OnSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent SizeChanged(sender, e)
    End Sub

    Public Delegate Sub StyleChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event StyleChanged As StyleChangedEventHandler
    Protected Sub OnStyleChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent StyleChanged(sender, e)
    End Sub

    Public Delegate Sub SystemColorsChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event SystemColorsChanged As SystemColorsChangedEventHandler
    Protected Sub OnSystemColorsChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent SystemColorsChanged(sender, e)
    End Sub

    Public Delegate Sub TabIndexChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event TabIndexChanged As TabIndexChangedEventHandler
    Protected Sub OnTabIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent TabIndexChanged(sender, e)
    End Sub

    Public Delegate Sub TabStopChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event TabStopChanged As TabStopChangedEventHandler
    Protected Sub OnTabStopChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent TabStopChanged(sender, e)
    End Sub

    Public Delegate Sub TextChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event TextChanged As TextChangedEventHandler
    Protected Sub OnTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent TextChanged(sender, e)
    End Sub

    Public Delegate Sub ValidatedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event Validated As ValidatedEventHandler
    Protected Sub OnValidated(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Validated(sender, e)
    End Sub

    ''' <summary>
    ''' Setting e.Cancel in a handler cancels validation of the member that raised the event,
    ''' because the original CancelEventArgs is passed on.
    ''' </summary>
    Public Delegate Sub ValidatingEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    Public Shadows Event Validating As ValidatingEventHandler
    Protected Sub OnValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        RaiseEvent Validating(sender, e)
    End Sub

    Public Delegate Sub VisibleChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event VisibleChanged As VisibleChangedEventHandler
    Protected Sub OnVisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent VisibleChanged(sender, e)
    End Sub


#End Region

#Region "Methods that must reference .NET Design-Time"
    ''' <summary>
    ''' Members are brought forward one at a time in collection order, so the last member in the
    ''' collection ends up on top of the others that share its parent.
    ''' </summary>
    Public Sub BringToFront()
        InvokeMethod("BringToFront", Nothing)
    End Sub

    ''' <summary>
    ''' True when IndexOf finds the control. Membership is by position in the collection, not by any
    ''' value on the control.
    ''' </summary>
    Public Function Contains(ByVal Control As Control) As Boolean
        Return Me.Controls.IndexOf(Control) <> -1
    End Function

    Public Sub Hide()
        InvokeMethod("Hide", Nothing)
    End Sub

    ''' <summary>
    ''' Calls the named public method on each member in collection order. A member without the
    ''' method stops the loop with ArgumentException after the earlier members have already run it.
    ''' </summary>
    Public Sub InvokeMethod(ByVal MethodName As String, ByVal args() As Object)
        Dim c As Control
        Dim mi As System.Reflection.MethodInfo
        For i As Integer = 0 To Controls.Count - 1
            c = Controls.Item(i)
            ' The method is looked up on each control's runtime type, so an array of mixed control
            ' types resolves it separately for each member. GetMethod with only a name throws
            ' AmbiguousMatchException when that name is overloaded.
            mi = c.GetType.GetMethod(MethodName)
            If mi IsNot Nothing Then
                ' args of Nothing means a call with no parameters. An exception thrown inside the
                ' called method reaches the caller wrapped in TargetInvocationException.
                mi.Invoke(c, args)
            Else
                ' The parameter name passed is "MethodName", so callers catching this exception
                ' can see that the method name was the cause.
                Throw New ArgumentException("Method '" & MethodName & "' does not exist in control '" & c.Name & "' of type '" & c.GetType.FullName & "'", "MethodName")
            End If
        Next
    End Sub

    Public Sub Refresh()
        InvokeMethod("Refresh", Nothing)
    End Sub

    Public Sub SendToBack()
        InvokeMethod("SendToBack", Nothing)
    End Sub

    ''' <summary>
    ''' Sets the named public property on each member in collection order, the mechanism behind most
    ''' property setters above. The name is matched case-sensitively.
    ''' </summary>
    Public Sub SetProperty(ByVal PropertyName As String, ByVal Value As Object)
        Dim c As Control
        Dim pi As System.Reflection.PropertyInfo
        For i As Integer = 0 To Controls.Count - 1
            c = Controls.Item(i)
            ' Looked up on the runtime type, so the same name can resolve to different properties
            ' on different control types.
            pi = c.GetType.GetProperty(PropertyName)
            If pi IsNot Nothing Then
                ' The third argument, Nothing, means the property has no index. A value that
                ' cannot be assigned to the property's type makes reflection throw.
                pi.SetValue(c, Value, Nothing)
            Else
                ' Stops at the first member that lacks the property, so members before it in the
                ' collection already hold the new value.
                Throw New ArgumentException("Property '" & PropertyName & "' does not exist in control '" & c.Name & "' of type '" & c.GetType.FullName & "'", "PropertyName")
            End If
        Next
    End Sub

    Public Sub Show()
        InvokeMethod("Show", Nothing)
    End Sub

    Public Sub Update()
        InvokeMethod("Update", Nothing)
    End Sub
#End Region

#Region "Utility methods that doesn't need to reference .NET designtime"
    ''' <summary>
    ''' Return the minimun rectangle to contains all controls
    ''' </summary>
    Private Function GetClientRectangle() As Drawing.Rectangle
        ' Seeds the four edges from the first member and widens them with each other member,
        ' giving the smallest rectangle that covers them all. Example: A at (10,10) sized 50x20
        ' and B at (40,5) sized 30x40 give Rectangle(10, 5, 60, 40).
        If Controls.Count > 0 Then
            Dim Top As Integer = Controls.Item(0).Top
            Dim Bottom As Integer = Controls.Item(0).Bottom
            Dim Left As Integer = Controls.Item(0).Left
            Dim Right As Integer = Controls.Item(0).Right
            ' Starts at 1 because member 0 has already seeded the edges.
            For i As Integer = 1 To Controls.Count - 1
                If Controls.Item(i).Top < Top Then Top = Controls.Item(i).Top
                If Controls.Item(i).Bottom > Bottom Then Bottom = Controls.Item(i).Bottom
                If Controls.Item(i).Left < Left Then Left = Controls.Item(i).Left
                If Controls.Item(i).Right > Right Then Right = Controls.Item(i).Right
            Next
            ' Width and Height come from the edge differences, so gaps between members count as
            ' part of the box.
            Return New Rectangle(Left, Top, Right - Left, Bottom - Top)
        Else
            ' No members gives an all-zero rectangle, so Left, Top, Width, Height and the sizes
            ' all read 0.
            Return New Rectangle
        End If
    End Function

    ''' <summary>
    ''' Return True if at least one control has the Focus
    ''' </summary>
    Private Function GetContainsFocus() As Boolean
        ' Returns at the first member with focus. If none has focus, or the collection is empty,
        ' the loop ends and the function returns its default, False.
        For i As Integer = 0 To Controls.Count - 1
            If Controls.Item(i).ContainsFocus Then
                Return True
            End If
        Next
    End Function

#End Region

#Region "Events management"
    ''' <summary>
    ''' Add all handlers to the control
    ''' </summary>
    Private Sub AddHandlers(ByVal Control As Control)
        ' Each member event is wired to the matching On method on this component. This list must
        ' mirror RemoveHandlers, because only a matching RemoveHandler detaches a relay; an entry
        ' added here without its removal would leave removed controls still raising this
        ' component's events.
        AddHandler Control.BackColorChanged, AddressOf OnBackColorChanged
        AddHandler Control.BackgroundImageChanged, AddressOf OnBackgroundImageChanged
        AddHandler Control.BindingContextChanged, AddressOf OnBindingContextChanged
        AddHandler Control.CausesValidationChanged, AddressOf OnCausesValidationChanged
        AddHandler Control.ChangeUICues, AddressOf OnChangeUICues
        AddHandler Control.Click, AddressOf OnClick
        AddHandler Control.ContextMenuChanged, AddressOf OnContextMenuChanged
        AddHandler Control.ControlAdded, AddressOf OnControlAdded
        AddHandler Control.ControlRemoved, AddressOf OnControlRemoved
        AddHandler Control.CursorChanged, AddressOf OnCursorChanged
        AddHandler Control.DockChanged, AddressOf OnDockChanged
        AddHandler Control.DoubleClick, AddressOf OnDoubleClick
        AddHandler Control.DragDrop, AddressOf OnDragDrop
        AddHandler Control.DragEnter, AddressOf OnDragEnter
        AddHandler Control.DragLeave, AddressOf OnDragLeave
        AddHandler Control.DragOver, AddressOf OnDragOver
        AddHandler Control.EnabledChanged, AddressOf OnEnabledChanged
        AddHandler Control.Enter, AddressOf OnEnter
        AddHandler Control.FontChanged, AddressOf OnFontChanged
        AddHandler Control.ForeColorChanged, AddressOf OnForeColorChanged
        AddHandler Control.GiveFeedback, AddressOf OnGiveFeedback
        AddHandler Control.GotFocus, AddressOf OnGotFocus
        AddHandler Control.HandleCreated, AddressOf OnHandleCreated
        AddHandler Control.HandleDestroyed, AddressOf OnHandleDestroyed
        AddHandler Control.HelpRequested, AddressOf OnHelpRequested
        AddHandler Control.ImeModeChanged, AddressOf OnImeModeChanged
        AddHandler Control.Invalidated, AddressOf OnInvalidated
        AddHandler Control.KeyDown, AddressOf OnKeyDown
        AddHandler Control.KeyPress, AddressOf OnKeyPress
        AddHandler Control.KeyUp, AddressOf OnKeyUp
        AddHandler Control.Layout, AddressOf OnLayout
        AddHandler Control.Leave, AddressOf OnLeave
        AddHandler Control.LocationChanged, AddressOf OnLocationChanged
        AddHandler Control.LostFocus, AddressOf OnLostFocus
        AddHandler Control.MouseDown, AddressOf OnMouseDown
        AddHandler Control.MouseEnter, AddressOf OnMouseEnter
        AddHandler Control.MouseHover, AddressOf OnMouseHover
        AddHandler Control.MouseLeave, AddressOf OnMouseLeave
        AddHandler Control.MouseMove, AddressOf OnMouseMove
        AddHandler Control.MouseUp, AddressOf OnMouseUp
        AddHandler Control.MouseWheel, AddressOf OnMouseWheel
        AddHandler Control.Move, AddressOf OnMove
        AddHandler Control.Paint, AddressOf OnPaint
        AddHandler Control.ParentChanged, AddressOf OnParentChanged
        AddHandler Control.QueryAccessibilityHelp, AddressOf OnQueryAccessibilityHelp
        AddHandler Control.QueryContinueDrag, AddressOf OnQueryContinueDrag
        AddHandler Control.Resize, AddressOf OnResize
        AddHandler Control.RightToLeftChanged, AddressOf OnRightToLeftChanged
        AddHandler Control.SizeChanged, AddressOf OnSizeChanged
        AddHandler Control.StyleChanged, AddressOf OnStyleChanged
        AddHandler Control.SystemColorsChanged, AddressOf OnSystemColorsChanged
        AddHandler Control.TabIndexChanged, AddressOf OnTabIndexChanged
        AddHandler Control.TabStopChanged, AddressOf OnTabStopChanged
        AddHandler Control.TextChanged, AddressOf OnTextChanged
        AddHandler Control.Validated, AddressOf OnValidated
        AddHandler Control.Validating, AddressOf OnValidating
        AddHandler Control.VisibleChanged, AddressOf OnVisibleChanged
    End Sub

    ''' <summary>
    ''' Each AddressOf builds a new delegate equal to the attached one (same target and method),
    ''' which is how RemoveHandler finds and detaches it.
    ''' </summary>
    Private Sub RemoveHandlers(ByVal Control As Control)
        RemoveHandler Control.BackColorChanged, AddressOf OnBackColorChanged
        RemoveHandler Control.BackgroundImageChanged, AddressOf OnBackgroundImageChanged
        RemoveHandler Control.BindingContextChanged, AddressOf OnBindingContextChanged
        RemoveHandler Control.CausesValidationChanged, AddressOf OnCausesValidationChanged
        RemoveHandler Control.ChangeUICues, AddressOf OnChangeUICues
        RemoveHandler Control.Click, AddressOf OnClick
        RemoveHandler Control.ContextMenuChanged, AddressOf OnContextMenuChanged
        RemoveHandler Control.ControlAdded, AddressOf OnControlAdded
        RemoveHandler Control.ControlRemoved, AddressOf OnControlRemoved
        RemoveHandler Control.CursorChanged, AddressOf OnCursorChanged
        RemoveHandler Control.DockChanged, AddressOf OnDockChanged
        RemoveHandler Control.DoubleClick, AddressOf OnDoubleClick
        RemoveHandler Control.DragDrop, AddressOf OnDragDrop
        RemoveHandler Control.DragEnter, AddressOf OnDragEnter
        RemoveHandler Control.DragLeave, AddressOf OnDragLeave
        RemoveHandler Control.DragOver, AddressOf OnDragOver
        RemoveHandler Control.EnabledChanged, AddressOf OnEnabledChanged
        RemoveHandler Control.Enter, AddressOf OnEnter
        RemoveHandler Control.FontChanged, AddressOf OnFontChanged
        RemoveHandler Control.ForeColorChanged, AddressOf OnForeColorChanged
        RemoveHandler Control.GiveFeedback, AddressOf OnGiveFeedback
        RemoveHandler Control.GotFocus, AddressOf OnGotFocus
        RemoveHandler Control.HandleCreated, AddressOf OnHandleCreated
        RemoveHandler Control.HandleDestroyed, AddressOf OnHandleDestroyed
        RemoveHandler Control.HelpRequested, AddressOf OnHelpRequested
        RemoveHandler Control.ImeModeChanged, AddressOf OnImeModeChanged
        RemoveHandler Control.Invalidated, AddressOf OnInvalidated
        RemoveHandler Control.KeyDown, AddressOf OnKeyDown
        RemoveHandler Control.KeyPress, AddressOf OnKeyPress
        RemoveHandler Control.KeyUp, AddressOf OnKeyUp
        RemoveHandler Control.Layout, AddressOf OnLayout
        RemoveHandler Control.Leave, AddressOf OnLeave
        RemoveHandler Control.LocationChanged, AddressOf OnLocationChanged
        RemoveHandler Control.LostFocus, AddressOf OnLostFocus
        RemoveHandler Control.MouseDown, AddressOf OnMouseDown
        RemoveHandler Control.MouseEnter, AddressOf OnMouseEnter
        RemoveHandler Control.MouseHover, AddressOf OnMouseHover
        RemoveHandler Control.MouseLeave, AddressOf OnMouseLeave
        RemoveHandler Control.MouseMove, AddressOf OnMouseMove
        RemoveHandler Control.MouseUp, AddressOf OnMouseUp
        RemoveHandler Control.MouseWheel, AddressOf OnMouseWheel
        RemoveHandler Control.Move, AddressOf OnMove
        RemoveHandler Control.Paint, AddressOf OnPaint
        RemoveHandler Control.ParentChanged, AddressOf OnParentChanged
        RemoveHandler Control.QueryAccessibilityHelp, AddressOf OnQueryAccessibilityHelp
        RemoveHandler Control.QueryContinueDrag, AddressOf OnQueryContinueDrag
        RemoveHandler Control.Resize, AddressOf OnResize
        RemoveHandler Control.RightToLeftChanged, AddressOf OnRightToLeftChanged
        RemoveHandler Control.SizeChanged, AddressOf OnSizeChanged
        RemoveHandler Control.StyleChanged, AddressOf OnStyleChanged
        RemoveHandler Control.SystemColorsChanged, AddressOf OnSystemColorsChanged
        RemoveHandler Control.TabIndexChanged, AddressOf OnTabIndexChanged
        RemoveHandler Control.TabStopChanged, AddressOf OnTabStopChanged
        RemoveHandler Control.TextChanged, AddressOf OnTextChanged
        RemoveHandler Control.Validated, AddressOf OnValidated
        RemoveHandler Control.Validating, AddressOf OnValidating
        RemoveHandler Control.VisibleChanged, AddressOf OnVisibleChanged
    End Sub
#End Region

#Region "Private fields used to store values of properties"
    ''' <summary>
    ''' Initial values match the DefaultValue attributes, so properties never changed through the
    ''' component are not serialized. They are not pushed to members at creation; members keep their
    ''' own values until a property is set here.
    ''' </summary>
    Private _EventsShouldExecute As Boolean = True
    Private _AllowDrop As Boolean = False
    Private _AccessibleDescription As String = ""
    Private _AccessibleName As String = ""
    Private _AccessibleRole As AccessibleRole = System.Windows.Forms.AccessibleRole.Default
    Private _Anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left
    Private _BackColor As System.Drawing.Color = System.Windows.Forms.Control.DefaultBackColor
    Private _BackgroundImage As Image
    Private _CausesValidation As Boolean = True
    Private _ContextMenu As System.Windows.Forms.ContextMenu
    Private _Cursor As System.Windows.Forms.Cursor = Cursors.Default
    Private _Dock As DockStyle = DockStyle.None
    Private _Enabled As Boolean = True
    ''' <summary>
    ''' Holds the shared DefaultFont object itself, which lets the identity test in
    ''' ShouldSerializeFont recognise an unchanged font.
    ''' </summary>
    Private _Font As System.Drawing.Font = System.Windows.Forms.Control.DefaultFont
    Private _ForeColor As System.Drawing.Color = System.Windows.Forms.Control.DefaultForeColor
    Private _ImeMode As ImeMode = System.Windows.Forms.ImeMode.Inherit
    Private _IsAccessible As Boolean = False
    Private _RightToLeft As RightToLeft = System.Windows.Forms.RightToLeft.Inherit
    Private _Visible As Boolean = True
#End Region

#Region "Constructors"
    ''' <summary>
    ''' RightClickSupportChanged is reached through the designer's type name, so it is a Shared
    ''' event. Every instance subscribes here and must unsubscribe in Dispose.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddHandler ControlArrayDesigner.RightClickSupportChanged, AddressOf Designer_RightClickSupportChanged
    End Sub

    ''' <summary>
    ''' Members are added in array order, and that order decides the order in which SetProperty,
    ''' InvokeMethod and z-order changes reach them.
    ''' </summary>
    Public Sub New(ByVal Controls() As Control)
        MyBase.New()
        Me.Controls.AddRange(Controls)
        AddHandler ControlArrayDesigner.RightClickSupportChanged, AddressOf Designer_RightClickSupportChanged
    End Sub

    ''' <summary>
    ''' Unsubscribing from the Shared event matters because a static event keeps its subscribers
    ''' reachable; without this step a disposed instance would stay in memory and keep refreshing.
    ''' Member controls are neither disposed nor detached here.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler ControlArrayDesigner.RightClickSupportChanged, AddressOf Designer_RightClickSupportChanged
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
End Namespace
