Imports System.ComponentModel

Namespace Controlli
    ''' <summary>
    ''' Property-grid categories of the controls, for LocCategory.
    ''' </summary>
    Public Enum CategoryEnum
        Appearance
        Behavior
        Runtime
    End Enum

    ''' <summary>
    ''' Category attribute of the controls' properties, given by name or by CategoryEnum.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class LocCategory
        Inherits CategoryAttribute

        Public Sub New(ByVal category As String)
            MyBase.New(category)
        End Sub

        Public Sub New(ByVal category As CategoryEnum)
            MyBase.New(category.ToString)
        End Sub
    End Class
End Namespace
