' Resolves a variable name to its value, returned untyped as Object.
Namespace Parser
    Public Delegate Function GetVariableDelegate(name As String) As Object
End Namespace
