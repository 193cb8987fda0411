Imports System.ComponentModel

Namespace Controlli
''' <summary>
''' Activity is detected application-wide through a message filter. The timer only compares elapsed
''' time against IdleTime.
''' </summary>
<DefaultEvent("IdleTimeReached"), DefaultProperty("IdleTime"), Designer(GetType(Design.McComponentDesigner(Of Design.McDesignerActionList)))> _
<Description("Monitors keyboard and mouse activity to determine if an application is idle.")> _
Public Class AppIdle
    Inherits Component
    Implements IMessageFilter

    Private components As System.ComponentModel.IContainer
    Private WithEvents mTimer As System.Windows.Forms.Timer
    Private mLastKeyOrMouse As DateTime = DateTime.Now
    Private mIdleTime As New TimeSpan(0, 0, 30)
    Private mIsRunning As Boolean = False


#Region "Dichiarazione costanti messaggio"
    ''' <summary>
    ''' Any of these keyboard or mouse messages counts as user activity.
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


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As IContainer)
        ' MyClass makes this class's own parameterless constructor run, so the timer exists before
        ' the component joins the container.
        MyClass.New()

        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mTimer = New System.Windows.Forms.Timer(Me.components)
        '
        'mTimer
        '
        Me.mTimer.Interval = 1000
    End Sub


    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub


    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (disposing) Then
                Application.RemoveMessageFilter(Me)
            End If
            If (disposing AndAlso components IsNot Nothing) Then
                components.Dispose()
            End If

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '''<summary>Occurs whenever the specified idle time is reached.</summary>
    <Description("Occurs whenever the specified idle time is reached.")> Public Event IdleTimeReached As EventHandler

    ''' <summary>
    ''' Gets or sets the frequency of tests in milliseconds.
    ''' </summary>
    <DefaultValue(1000), Category("Behavior")> _
    <Description("The frequency of tests in milliseconds.")> Public Property TestInterval() As Integer
        Get
            Return mTimer.Interval
        End Get
        Set(ByVal value As Integer)
            ' The Windows Forms Timer rejects values below 1. The event can arrive up to one
            ' interval after IdleTime has passed. For example, with 1000 ms and 30 s it arrives
            ' between 30 and 31 seconds after the last input.
            mTimer.Interval = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the timespan after which to consider the application idle.
    ''' </summary>
    <DefaultValue(GetType(TimeSpan), "00:00:30"), Category("Behavior")> _
    <Description("The timespan after which to consider the application idle.")> Public Property IdleTime() As TimeSpan
        Get
            Return mIdleTime
        End Get
        Set(ByVal value As TimeSpan)
            mIdleTime = value
        End Set
    End Property

    ''' <summary>
    ''' Because OnIdleTimeReached stops monitoring, the event fires at most once per Start.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        'if IdleTime has elapsed since the last keyboard or mouse message
        If (DateTime.Now.Subtract(mLastKeyOrMouse) >= mIdleTime) Then
            OnIdleTimeReached()
        End If
    End Sub

    ''' <summary>
    ''' Raises the <see cref="IdleTimeReached"></see> event.
    ''' </summary>
    ''' <remarks>
    ''' Also stops all monitoring.
    ''' </remarks>
    Protected Overridable Sub OnIdleTimeReached()
        ' Stopping before raising lets a handler call Start again to re-arm. Raising first and
        ' then stopping would cancel that restart.
        [Stop]()
        RaiseEvent IdleTimeReached(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Begins monitoring actvity.
    ''' </summary>
    ''' <remarks>
    ''' Also attaches the application message filter.
    ''' </remarks>
    Public Sub Start()
        ' The clock is reset here so that inactivity before Start does not count, otherwise the
        ' first tick could fire at once.
        mLastKeyOrMouse = DateTime.Now

        Application.RemoveMessageFilter(Me)
        Application.AddMessageFilter(Me)
        mTimer.Start()

        mIsRunning = True
    End Sub

    ''' <summary>
    ''' Stops monitoring activity and detaches the application message filter.
    ''' </summary>
    Public Sub [Stop]()
        mTimer.Stop()

        mIsRunning = False
        Application.RemoveMessageFilter(Me)
    End Sub

    ''' <summary>Gets or sets a value indicating whether idle detection should be enabled.</summary>
    ''' <remarks>Upon setting Enable to True, the <c>AppIdle</c> object will automatically detect keyboard and mouse events early in the application's message pipeline.</remarks>
    <Category("Behavior"), Description("Indicates whether the idle tests are currently running or not."), DefaultValue(False)> _
    Public Property Enable() As Boolean
        Get
            Return mIsRunning
        End Get
        Set(ByVal Value As Boolean)
            ' This guard keeps Start from registering the same filter twice.
            If (Value = mIsRunning) Then Return

            If (Value) Then
                Start()
            Else
                [Stop]()
            End If
        End Set
    End Property

    ''' <summary>
    ''' FILTRO
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' This runs for every message in the application's loop, so it only records a timestamp.
        Select Case (m.Msg)
            Case WM_KEYDOWN, WM_KEYUP, WM_SYSKEYDOWN, WM_SYSKEYUP, WM_MOUSEMOVE, WM_LBUTTONDOWN, WM_LBUTTONUP, WM_LBUTTONDBLCLK, _
                WM_RBUTTONDOWN, WM_RBUTTONUP, WM_RBUTTONDBLCLK, WM_MBUTTONDOWN, WM_MBUTTONUP, WM_MBUTTONDBLCLK, WM_MOUSEWHEEL, _
                WM_XBUTTONDOWN, WM_XBUTTONUP, WM_XBUTTONDBLCLK
                'any keyboard or mouse message
                mLastKeyOrMouse = DateTime.Now
        End Select

        ' False lets every message continue to its target, so input is observed and never
        ' consumed.
        Return False
    End Function


End Class
End Namespace
