' A variable's owner performs its writes; newVal is ByRef.
Namespace Driver
    Public Interface IParentObject
        Function WriteVarInternal(ByVal var As VarInternal, ByRef newVal As Object) As Boolean
        ReadOnly Property ItemID As String
    End Interface
End Namespace
