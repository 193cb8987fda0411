' Event handler signature in the standard sender and e form, carrying a VariablesChangedEventArgs.
Namespace Modbus
Public Delegate Sub VariablesChangedHandler(ByVal sender As Object, ByVal e As VariablesChangedEventArgs)
End Namespace
