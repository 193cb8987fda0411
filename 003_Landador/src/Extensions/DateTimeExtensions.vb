' These DateTime helpers cut a timestamp back to the start of its day, week, month or year, drop
' its milliseconds, or format it with milliseconds shown. Each truncating function builds a new
' DateTime from its fields, so the result's Kind is Unspecified.
Imports System.Runtime.CompilerServices

Namespace Extensions
    Public Module DateTimeExtensions

        <Extension()>
        Public Function StartOfDay(d As DateTime) As DateTime
            Return New DateTime(d.Year, d.Month, d.Day)
        End Function

        <Extension()>
        Public Function StartOfMonth(d As DateTime) As DateTime
            Return New DateTime(d.Year, d.Month, 1)
        End Function

        <Extension()>
        Public Function StartOfYear(d As DateTime) As DateTime
            Return New DateTime(d.Year, 1, 1)
        End Function

        <Extension()>
        Public Function StartOfWeek(dt As DateTime, Optional startDayOfWeek As DayOfWeek = DayOfWeek.Sunday) As DateTime
            Dim firstDayOfWeek As DateTime = New DateTime(dt.Year, dt.Month, dt.Day)
            If firstDayOfWeek.DayOfWeek <> startDayOfWeek Then
                Dim result As Integer = startDayOfWeek - firstDayOfWeek.DayOfWeek
                If startDayOfWeek <= firstDayOfWeek.DayOfWeek Then
                    Return firstDayOfWeek.AddDays(result)
                Else
                    Return firstDayOfWeek.AddDays(-7 + result)
                End If
            Else
                Return firstDayOfWeek
            End If
        End Function

        <Extension()>
        Public Function WithoutMs(d As DateTime) As DateTime
            Return New DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, d.Second)
        End Function

        <Extension()>
        Public Function ToStringMs(d As DateTime) As String
            ' Uses the current culture's default format and pads milliseconds to three digits, so
            ' 7 ms appears as ".007".
            Return d.ToString & "." & d.Millisecond.ToString("000")
        End Function

    End Module
End Namespace
