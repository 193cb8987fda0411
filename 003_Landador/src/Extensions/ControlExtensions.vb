' Extension methods let WinForms code push values into NumericUpDown and DateTimePicker controls
' without going out of their range, read a NumericUpDown's Decimal back as other numeric types,
' and add range hints to tooltips. Each setter clamps the incoming value against the control's own
' bounds before assigning it. The tooltip helpers read the control's current tooltip and write it
' back with the range added.
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Namespace Extensions
    Public Module ControlExtensions

#Region "NumericUpDown Extensions"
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

        <Extension()> _
        Public Sub SetValue(ByVal nu As NumericUpDown, ByVal value As Double)
            If value < nu.Minimum Then
                nu.Value = nu.Minimum
            ElseIf value > nu.Maximum Then
                nu.Value = nu.Maximum
            Else
                nu.Value = CDec(value)
            End If
        End Sub

        <Extension()> _
        Public Function ByteValue(ByVal nu As NumericUpDown) As Byte
            Return Decimal.ToByte(nu.Value)
        End Function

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
            Return Decimal.ToSingle(nu.Value)
        End Function

        <Extension()> _
        Public Function DoubleValue(ByVal nu As NumericUpDown) As Double
            Return Decimal.ToDouble(nu.Value)
        End Function

        <Extension()> _
        Public Sub AddMinMaxToToolTip(ByVal nu As NumericUpDown, ByVal tt As ToolTip, ByVal minimum As Decimal, ByVal maximum As Decimal)
            nu.Minimum = minimum
            nu.Maximum = maximum
            ' The current tooltip text is read back and rebuilt with the range. For example,
            ' "Speed" with bounds 0 and 100 becomes "Speed (0-100)". Each call adds the range
            ' again.
            tt.SetToolTip(nu, "{0} ({1}-{2})".FormatWith(tt.GetToolTip(nu), nu.Minimum.ToString, nu.Maximum.ToString))
        End Sub

        <Extension()> _
        Public Sub AddMinMaxToToolTip(ByVal nu As NumericUpDown, ByVal tt As ToolTip)
            tt.SetToolTip(nu, "{0} ({1}-{2})".FormatWith(tt.GetToolTip(nu), nu.Minimum.ToString, nu.Maximum.ToString))
        End Sub

#End Region

        <Extension()> _
        Public Sub AddMinMaxToToolTip(ByVal c As Control, ByVal tt As ToolTip, ByVal min As String, ByVal max As String)
            tt.SetToolTip(c, "{0} ({1}-{2})".FormatWith(tt.GetToolTip(c), min, max))
        End Sub

#Region "DateTimePicker Extensions"
        <Extension()> _
        Public Sub SetMinMaxDate(dt As DateTimePicker, min As DateTime, max As DateTime)
            With dt
                If .MinDate <> min OrElse .MaxDate <> max Then
                    ' If the new minimum is below the current maximum, it can go in first.
                    ' Otherwise the maximum is raised first so the later minimum does not exceed
                    ' the old maximum.
                    If min < .MaxDate Then
                        .MinDate = min
                        .MaxDate = max
                    Else
                        .MaxDate = max
                        .MinDate = min
                    End If
                End If
            End With
        End Sub

        <Extension()> _
        Public Sub SetValue(ByVal dtp As DateTimePicker, value As DateTime)
            ' Clamps to the picker's MinDate and MaxDate so the Value setter does not throw. The
            ' value is assigned only when it differs from the current one.
            If value < dtp.MinDate Then
                value = dtp.MinDate
            End If
            If value > dtp.MaxDate Then
                value = dtp.MaxDate
            End If

            If dtp.Value <> value Then
                dtp.Value = value
            End If
        End Sub
#End Region

    End Module
End Namespace
