' Stand-in for the outside numeric input box (namespace C1.Win.C1Input) that this machine cannot
' have, written from its caller 005_LandadorModbusUI frmRegisterEdit: a text box that takes only the
' keys allowed, shows its Value in decimal or hexadecimal, and reads the typed text back into the
' value's type. The enum values are the numbers the caller stores.
Imports System.Globalization

Namespace C1.Win.C1Input

    Public Enum FormatTypeEnum
        DefaultFormat = 0
        GeneralNumber = 3
        Hexadecimal = 11
    End Enum

    ''' <summary>Keys accepted besides the digits.</summary>
    <Flags>
    Public Enum NumericInputKeyFlags
        None = 0
        Minus = 8
        Plus = 16
        Exponent = 32
        [Decimal] = 64
    End Enum

    ''' <summary>What a text that does not read as a number does: stay, or give way to the last value.</summary>
    Public Enum ErrorActionEnum
        None = 0
        ResetValue = 2
    End Enum

    Public Class ErrorInfo
        Public Property ErrorAction As ErrorActionEnum
        Public Property ShowErrorMessage As Boolean = True
    End Class

    Public Class C1NumericEdit
        Inherits TextBox
        Implements ISupportInitialize

        Private mValue As Object, mFormatType As FormatTypeEnum
        Public ReadOnly Property ErrorInfo As New ErrorInfo
        Public Property NumericInputKeys As NumericInputKeyFlags = NumericInputKeyFlags.Minus Or NumericInputKeyFlags.Decimal
        ''' <summary>Type of Value; when not set, the type of the value last given.</summary>
        Public Property DataType As Type

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property FormatType As FormatTypeEnum
            Get
                Return mFormatType
            End Get
            Set(value As FormatTypeEnum)
                mFormatType = value
                ShowValue()
            End Set
        End Property

        ''' <summary>Reading the value first reads the text that was typed.</summary>
        Public Property Value As Object
            Get
                ReadText()
                Return mValue
            End Get
            Set(value As Object)
                mValue = If(DataType Is Nothing OrElse value Is Nothing, value, Convert.ChangeType(value, DataType))
                ShowValue()
            End Set
        End Property

        Private Sub ShowValue()
            If mValue Is Nothing Then
                Text = ""
            ElseIf mFormatType = FormatTypeEnum.Hexadecimal Then
                Text = DirectCast(mValue, IFormattable).ToString("X", Nothing)
            Else
                Text = Convert.ToString(mValue)
            End If
        End Sub

        ''' <summary>Hexadecimal text is read at the width of the type, so FFFF is -1 for a Short.</summary>
        Private Sub ReadText()
            Dim t = If(DataType, If(mValue Is Nothing, GetType(Decimal), mValue.GetType()))
            Try
                If mFormatType <> FormatTypeEnum.Hexadecimal Then
                    mValue = Convert.ChangeType(Text, t)
                ElseIf t Is GetType(Short) Then
                    mValue = Convert.ToInt16(Text, 16)
                ElseIf t Is GetType(Integer) Then
                    mValue = Convert.ToInt32(Text, 16)
                Else
                    mValue = Convert.ChangeType(Convert.ToInt64(Text, 16), t)
                End If
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                If ErrorInfo.ShowErrorMessage Then MessageBox.Show(Me, ex.Message, Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If ErrorInfo.ErrorAction = ErrorActionEnum.ResetValue Then ShowValue()
            End Try
        End Sub

        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            ReadText()
            MyBase.OnValidating(e)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            Dim c = e.KeyChar, k = NumericInputKeys
            e.Handled = Not (Char.IsControl(c) OrElse Char.IsDigit(c) OrElse
                (mFormatType = FormatTypeEnum.Hexadecimal AndAlso Uri.IsHexDigit(c)) OrElse
                (c = "-"c AndAlso k.HasFlag(NumericInputKeyFlags.Minus)) OrElse
                (c = "+"c AndAlso k.HasFlag(NumericInputKeyFlags.Plus)) OrElse
                ("eE".Contains(c) AndAlso k.HasFlag(NumericInputKeyFlags.Exponent)) OrElse
                (c.ToString() = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator AndAlso k.HasFlag(NumericInputKeyFlags.Decimal)))
            MyBase.OnKeyPress(e)
        End Sub
    End Class

End Namespace
