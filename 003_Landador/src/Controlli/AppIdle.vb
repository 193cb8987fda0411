' Raises IdleTimeReached once no keyboard or mouse input has reached the application for IdleTime.
' The component registers itself as an application message filter, so PreFilterMessage stamps
' mLastKeyOrMouse on every input message. Meanwhile a Windows Forms timer, firing every
' TestInterval milliseconds, compares the elapsed time against IdleTime. Start resets the
' timestamp and starts both. When the threshold is hit, OnIdleTimeReached stops both and sets
' IsIdleTimeReached, so the event fires once per Start and monitoring stays off until Start is
' called again or Enable is set to True.
Imports System.Timers
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Controlli
''' <summary>
''' Monitors keyboard and mouse activity to determine if an application is idle.
''' </summary>
''' <remarks></remarks>
<DefaultEvent("IdleTimeReached"), DefaultProperty("IdleTime"), Description("Monitors keyboard and mouse activity to determine if an application is idle.")>
Public Class AppIdle
    Inherits Component
    Implements IMessageFilter

#Region " Windows API "
    ''' <summary>
    ''' Window message codes for key and mouse activity; any of these resets the idle clock in
    ''' PreFilterMessage.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    Private Const WM_SYSKEYDOWN As Integer = &H104
    Private Const WM_SYSKEYUP As Integer = &H105
    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const WM_LBUTTONDBLCLK As Integer = &H203
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_RBUTTONUP As Integer = &H205
    Private Const WM_RBUTTONDBLCLK As Integer = &H206
    Private Const WM_MBUTTONDOWN As Integer = &H207
    Private Const WM_MBUTTONUP As Integer = &H208
    Private Const WM_MBUTTONDBLCLK As Integer = &H209
    Private Const WM_MOUSEWHEEL As Integer = &H20A
    Private Const WM_XBUTTONDOWN As Integer = &H20B
    Private Const WM_XBUTTONUP As Integer = &H20C
    Private Const WM_XBUTTONDBLCLK As Integer = &H20D
#End Region

#Region " Costructors "

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Adding the component to the container lets the owning form dispose it, which also
        ' removes the message filter.
        MyClass.New()
        If Not container Is Nothing Then
            container.Add(Me)
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        ' The idle clock starts at construction and the threshold defaults to 30 seconds; the
        ' timer does not run until Start or Enable is used.
        mLastKeyOrMouse = Now()
        mIdleTime = New TimeSpan(0, 0, 30) '30 seconds
    End Sub

#End Region

#Region "Component Designer generated code"
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mTimer = New System.Windows.Forms.Timer(components)
        Me.mTimer.Interval = 1000
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Application keeps a reference to every registered filter, so the filter is removed
            ' here to keep a disposed component from receiving messages.
            If disposing Then Application.RemoveMessageFilter(Me)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

    Private WithEvents mTimer As System.Windows.Forms.Timer
    Private mLastKeyOrMouse As Date
    Private mIdleTime As TimeSpan
    Private mIsIdleTimeReached As Boolean

    <Description("Occurs whenever the specified idle time is reached.")>
    Public Event IdleTimeReached As EventHandler

    ''' <summary>
    ''' Frequency of idle tests in milliseconds. Default is 1 second.
    ''' </summary>
    <DefaultValue(1000), LocCategory(CategoryEnum.Behavior), Description("The frequency of tests in milliseconds.")>
    Public Property TestInterval() As Integer
        Get
            Return mTimer.Interval
        End Get
        Set(ByVal value As Integer)
            mTimer.Interval = value
        End Set
    End Property

    ''' <summary>
    ''' Timespan at which to consider the application idle. Default is 30 seconds.
    ''' </summary>
    <DefaultValue(GetType(TimeSpan), "00:00:30"), LocCategory(CategoryEnum.Behavior), Description("The timespan after which to consider the application idle.")>
    Public Property IdleTime() As TimeSpan
        Get
            Return mIdleTime
        End Get
        Set(ByVal value As TimeSpan)
            mIdleTime = value
        End Set
    End Property

    ''' <summary>
    ''' Return if Idle Time is reached or not.
    ''' </summary>
    <LocCategory(CategoryEnum.Runtime), Description("Return if Idle Time is reached or not.")>
    Public ReadOnly Property IsIdleTimeReached() As Boolean
        Get
            Return mIsIdleTimeReached
        End Get
    End Property

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        ' The check runs only once per tick, so the event can fire up to one TestInterval late.
        ' With 1000 ms and 30 s, input at time 0 is seen as idle on the first tick at or after 30
        ' s. A zero IdleTime fires on the first tick.
        If Now.Subtract(mLastKeyOrMouse) >= mIdleTime Then
            OnIdleTimeReached()
        End If
    End Sub

    Protected Overridable Sub OnIdleTimeReached()
        ' Stop clears mIsIdleTimeReached, so the flag must be set after it to stay True while
        ' handlers run.
        [Stop]()
        mIsIdleTimeReached = True
        RaiseEvent IdleTimeReached(Me, EventArgs.Empty)
    End Sub

    Public Sub Start()
        mLastKeyOrMouse = Now()
        ' Removing before adding keeps a single registration when Start is called while already
        ' running.
        Application.RemoveMessageFilter(Me)
        Application.AddMessageFilter(Me)
        mIsIdleTimeReached = False
        mTimer.Start()
    End Sub

    Public Sub [Stop]()
        mTimer.Stop()
        mIsIdleTimeReached = False
        Application.RemoveMessageFilter(Me)
    End Sub

    ''' <summary>
    ''' Indicates whether the idle tests are currently running or not.
    ''' </summary>
    <DefaultValue(False), Category("Behavior"), Description("Indicates whether the idle tests are currently running or not.")>
    Public Property Enable() As Boolean
        Get
            Return mTimer.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Enabled turns False after the idle event, so setting True afterwards restarts
            ' monitoring; assigning the current value does nothing.
            If value <> mTimer.Enabled Then
                If value Then
                    Start()
                Else
                    [Stop]()
                End If
            End If
        End Set
    End Property

    Private Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Select Case m.Msg
            Case WM_KEYDOWN, WM_KEYUP, WM_SYSKEYDOWN, WM_SYSKEYUP, WM_MOUSEMOVE, WM_LBUTTONDOWN, WM_LBUTTONUP, WM_LBUTTONDBLCLK, WM_RBUTTONDOWN, WM_RBUTTONUP, WM_RBUTTONDBLCLK, WM_MBUTTONDOWN, WM_MBUTTONUP, WM_MBUTTONDBLCLK, WM_MOUSEWHEEL, WM_XBUTTONDOWN, WM_XBUTTONUP, WM_XBUTTONDBLCLK
                mLastKeyOrMouse = Now()
        End Select
        ' Returning False lets every message continue to its control; the filter only observes.
        Return False
    End Function

End Class
End Namespace
