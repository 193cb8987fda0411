''' <summary>
''' Main form contract: stop, set text, log control, date format.
''' </summary>
Public Interface ILandadorFormMain
    Sub StopRunning()
    Sub SetText()
    ReadOnly Property LogControl As WelroFen.ILogControl
    Sub UpdateDateTimeFormat()
End Interface
