' Hex byte entry box. Keystrokes are limited to hex digits and backspace, and accepted digits are
' uppercased. Every text change is normalized by stripping non-hex characters and, when
' AddSeparator is set, regrouping the digits into pairs joined by Separator. getHexChars and
' getHexSepChars are the shared strip and group steps used by OnTextChanged and by the value
' properties, which all read the current Text. The caret is recomputed from the count of hex
' digits before it, so it stays after the same digit once the text is regrouped.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Landador.Extensions

Namespace Controlli
Public Class ByteTextbox
    Inherits TextBox
    Private mSeparator As Char = "-"c
    Private mAddSeparator As Boolean

    ''' <summary>
    ''' Null or empty input counts as hexadecimal; otherwise every character must be 0-9, a-f or
    ''' A-F.
    ''' </summary>
    Shared Function IsHexadecimal(c As String) As Boolean
        If String.IsNullOrEmpty(c) Then Return True

        Dim regex As Regex = New Regex("^[a-fA-F0-9]+$")

        Return (regex.IsMatch(c))
    End Function

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim sChar As String = e.KeyChar

        ' Rejected keys are marked handled so the base never inserts them; backspace is let
        ' through so deletion still works.
        If Not IsHexadecimal(sChar) AndAlso sChar <> vbBack Then
            e.Handled = True
        Else
            sChar = sChar.ToUpper
            e.KeyChar = sChar.Chars(0)
            MyBase.OnKeyPress(e)
        End If
    End Sub

    ''' <summary>
    ''' Changing Separator or AddSeparator only stores the field and does not reformat existing
    ''' Text; the new setting applies at the next text change or value read.
    ''' </summary>
    <Description("Carattere di separazione tra byte esadecimale."), Category("Appearance"), Localizable(False), DefaultValue("-"c)>
    Public Property Separator As Char
        Set(value As Char)
            mSeparator = value
        End Set
        Get
            Return mSeparator
        End Get
    End Property

    <Description("Aggiunge il carattere di separazione tra byte esadecimale."), Category("Appearance"), Localizable(False), DefaultValue(False)>
    Public Property AddSeparator As Boolean
        Set(value As Boolean)
            mAddSeparator = value
        End Set
        Get
            Return mAddSeparator
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        Dim currCursor As Integer = Me.SelectionStart
        Dim s As String

        If mAddSeparator Then
            s = getHexChars(Text, CStr(mSeparator))
            s = getHexSepChars(s, CStr(mSeparator))
            ' The caret becomes the count of hex digits before it, plus one separator per
            ' completed pair ahead of it: 5 digits gives 5 + (4 \ 2) = 7, just after E in
            ' "AB-CD-E". At 0, (0 - 1) \ 2 truncates to 0.
            currCursor = getHexChars(Text.Substring(0, currCursor), CStr(mSeparator)).Length
            currCursor += (currCursor - 1) \ 2
        Else
            s = getHexChars(Text, String.Empty)
            currCursor = getHexChars(Text.Substring(0, currCursor), String.Empty).Length
        End If

        Text = s
        ' SelectionStart is set after Text, because replacing the text moves the caret.
        Me.SelectionStart = currCursor

        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>
    ''' Groups digits into pairs from the left, so with an odd count the last group holds one digit;
    ''' strings of two or fewer characters are returned unchanged.
    ''' </summary>
    Private Shared Function getHexSepChars(s As String, separator As String) As String
        Dim length As Integer = s.Length
        Dim i As Integer

        If length <= 2 Then
            getHexSepChars = s
            Exit Function
        End If

        Dim bLength As Boolean = (length Mod 2) > 0
        length = length \ 2
        If bLength Then length = length + 1

        Dim result As String = CStr(s.Chars(0)) & CStr(s.Chars(1))
        If bLength Then
            For i = 1 To length - 2
                result = result & separator & CStr(s.Chars(2 * i)) & CStr(s.Chars(2 * i + 1))
            Next i

            result = result & separator & CStr(s.Chars(2 * i))
        Else
            For i = 1 To length - 1
                result = result & separator & CStr(s.Chars(2 * i)) & CStr(s.Chars(2 * i + 1))
            Next i
        End If

        getHexSepChars = result

    End Function

    ''' <summary>
    ''' Trims, removes the separator when it passes IsNotEmptyOrWhiteSpace, then keeps only hex
    ''' characters, so any other character is dropped as well.
    ''' </summary>
    Private Shared Function getHexChars(s As String, separator As String) As String
        Dim result As String = s.Trim

        If separator.IsNotEmptyOrWhiteSpace Then
            result = result.Replace(separator, String.Empty)
        End If

        Dim i As Integer
        Dim s1 As String = String.Empty
        For i = 0 To result.Length - 1
            If IsHexadecimal(result.Chars(i)) Then
                s1 = s1 & result.Chars(i)
            End If
        Next i

        Return s1

    End Function

    <Description("Valore Stringa senza separatore"), Category("Appearance"), Localizable(False), DefaultValue("")>
    Public ReadOnly Property StringValue As String
        Get
            Dim s As String

            If mAddSeparator Then
                s = getHexChars(Text, CStr(mSeparator))
            Else
                s = getHexChars(Text, String.Empty)
            End If

            Return s
        End Get
    End Property

    <Description("Valore Stringa con separatore"), Category("Appearance"), Localizable(False), DefaultValue("")>
    Public ReadOnly Property StringSeparatorValue As String
        Get
            Dim s As String

            ' Both branches group with Separator, so this value is paired even when AddSeparator
            ' is off.
            If mAddSeparator Then
                s = getHexSepChars(getHexChars(Text, CStr(mSeparator)), CStr(mSeparator))
            Else
                s = getHexSepChars(getHexChars(Text, String.Empty), CStr(mSeparator))
            End If

            Return s
        End Get
    End Property

    <Description("Array di Byte"), Category("Appearance"), Localizable(False), Browsable(False)>
    Public Property ByteValue As Byte()
        Get
            Dim s As String

            If mAddSeparator Then
                s = getHexChars(Text, CStr(mSeparator))
            Else
                s = getHexChars(Text, String.Empty)
            End If

            Return s.HexStringToBytes
        End Get
        Set(value As Byte())
            ' Assigning Text runs OnTextChanged, so the converted string is stripped and regrouped
            ' like typed input.
            Text = value.BytesToHexString(CStr(mSeparator))
        End Set
    End Property

End Class
End Namespace
