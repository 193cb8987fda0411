' Event delegate shapes for background work, and the WindowOptions enum of progress indicator
' kinds.
Namespace Background
    Public Delegate Sub MsgEventHandler(sender As Object, e As MsgEventArgs)
    Public Delegate Sub PercentEventHandler(sender As Object, e As PercentEventArgs)
End Namespace

Namespace Background
    ''' <summary>
    ''' None is 0, so an unset WindowOptions field reads None.
    ''' </summary>
    Public Enum WindowOptions
        None = 0
        ProgressBar = 1
        ActivityBar = 2
        InfinityBar = 3
    End Enum
End Namespace
