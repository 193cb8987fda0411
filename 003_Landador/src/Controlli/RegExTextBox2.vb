Imports System.Text.RegularExpressions
Imports Landador.RegularExpressions

Namespace Controlli
    ''' <summary>
    ''' Text box checked against a regular expression: Pattern (set by the designer or from
    ''' RegExType), IsValid, and the message of RegExMsgType for an invalid text.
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

        Public ReadOnly Property IsValid As Boolean
            Get
                Return Regex.IsMatch(Text, Pattern)
            End Get
        End Property

        Public Function GetErrorMessage() As String
            Return RegExp.GetMessage(RegExMsgType)
        End Function
    End Class
End Namespace
