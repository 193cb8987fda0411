' Task frame corner styles. Each LocalisableDescription key is the type name, a dot, then the
' member name.
Namespace Controlli
    <LocalisableDescription("TaskFrameCornerStyle")> _
    Public Enum TaskFrameCornerStyle
        <LocalisableDescription("TaskFrameCornerStyle.Rounded")> _
        Rounded
        <LocalisableDescription("TaskFrameCornerStyle.Squared")> _
        Squared
        <LocalisableDescription("TaskFrameCornerStyle.SystemDefault")>
        SystemDefault
    End Enum
End Namespace
