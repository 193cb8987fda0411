' Extension methods that clamp a value into a NumericUpDown's Minimum to Maximum range before
' assigning it, and that read Value back as a chosen numeric type.
Option Explicit On
Option Strict On

Imports System.Runtime.CompilerServices

Namespace Extensions

Public Module NumericUpDownExtensions

#Region "Impostazione valore numerico con controllo limiti"

    ''' <summary>
    ''' Clamping avoids the ArgumentOutOfRangeException that an out-of-range Value assignment
    ''' raises. Example: with Minimum 0 and Maximum 100, SetValue(150) stores 100 and SetValue(-5)
    ''' stores 0.
    ''' </summary>
    <Extension()> _
    Public Sub SetValue(ByVal nu As NumericUpDown, ByVal value As Integer)
        If value < nu.Minimum Then
            nu.Value = nu.Minimum
        ElseIf value > nu.Maximum Then
            nu.Value = nu.Maximum
        Else
            nu.Value = value
        End If
    End Sub

    <Extension()> _
    Public Sub SetValue(ByVal nu As NumericUpDown, ByVal value As Decimal)
        If value < nu.Minimum Then
            nu.Value = nu.Minimum
        ElseIf value > nu.Maximum Then
            nu.Value = nu.Maximum
        Else
            nu.Value = value
        End If
    End Sub

    <Extension()> _
    Public Sub SetValue(ByVal nu As NumericUpDown, ByVal value As UInteger)
        If value < nu.Minimum Then
            nu.Value = nu.Minimum
        ElseIf value > nu.Maximum Then
            nu.Value = nu.Maximum
        Else
            nu.Value = value
        End If
    End Sub

    ''' <summary>
    ''' The limit comparisons run in Single precision, and CDec converts only values already inside
    ''' the range.
    ''' </summary>
    <Extension()> _
    Public Sub SetValue(ByVal nu As NumericUpDown, ByVal value As Single)
        If value < nu.Minimum Then
            nu.Value = nu.Minimum
        ElseIf value > nu.Maximum Then
            nu.Value = nu.Maximum
        Else
            nu.Value = CDec(value)
        End If
    End Sub

#End Region
#Region "Lettuta del valore numerico convertito secondo il tipo"

    ''' <summary>
    ''' Decimal.ToInt32 truncates toward zero, so 7.9 gives 7 and -7.9 gives -7. These readers throw
    ''' OverflowException when Value lies outside the target type's range.
    ''' </summary>
    <Extension()> _
    Public Function IntegerValue(ByVal nu As NumericUpDown) As Integer
        Return Decimal.ToInt32(nu.Value)
    End Function

    <Extension()> _
    Public Function UIntegerValue(ByVal nu As NumericUpDown) As UInteger
        Return Decimal.ToUInt32(nu.Value)
    End Function

    <Extension()> _
    Public Function ShortValue(ByVal nu As NumericUpDown) As Short
        Return Decimal.ToInt16(nu.Value)
    End Function

    <Extension()> _
    Public Function UShortValue(ByVal nu As NumericUpDown) As UShort
        Return Decimal.ToUInt16(nu.Value)
    End Function

    <Extension()> _
    Public Function SingleValue(ByVal nu As NumericUpDown) As Single
        ' CSng may round values that have more than about seven significant digits.
        Return CSng(nu.Value)
    End Function

#End Region

End Module

End Namespace
