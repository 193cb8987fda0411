Imports System.Text.RegularExpressions
Imports Landador.RegularExpressions

Namespace Controlli
    ''' <summary>
    ''' Text box checked against a regular expression: Pattern (set by the designer or from
    ''' RegExType) and, for numbers, MinValue/MaxValue; IsValid, and the message of RegExMsgType
    ''' for an invalid text.
    ''' </summary>
    Public Class RegExTextBox2
        Inherits TextBox

        Private mRegExType As RegExp.Patterns

        Public Property Pattern As String = String.Empty

        Public Property RegExType As RegExp.Patterns
            Get
                Return mRegExType
            End Get
            Set(ByVal value As RegExp.Patterns)
                mRegExType = value
                Pattern = RegExp.GetPattern(value)
            End Set
        End Property

        Public Property RegExMsgType As RegExp.Patterns

        ''' <summary>Lowest and highest number a valid text may hold; empty means no limit.</summary>
        Public Property MinValue As String = String.Empty
        Public Property MaxValue As String = String.Empty

        Public ReadOnly Property IsValid As Boolean
            Get
                If Not Regex.IsMatch(Text, Pattern) Then Return False
                Dim n As Double
                If MinValue = String.Empty AndAlso MaxValue = String.Empty Then Return True
                If Not Double.TryParse(Text, n) Then Return False
                Return (MinValue = String.Empty OrElse n >= Double.Parse(MinValue)) AndAlso (MaxValue = String.Empty OrElse n <= Double.Parse(MaxValue))
            End Get
        End Property

        Public Function GetErrorMessage() As String
            Return RegExp.GetMessage(RegExMsgType)
        End Function
    End Class
End Namespace
