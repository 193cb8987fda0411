' Restricts a WinForms text box to hexadecimal digits and shows them as bytes. Key presses are
' filtered and upper-cased first. Every text change is then normalised: getHexChars strips
' separators and non-hex characters, getHexSepChars can regroup the digits into pairs, and the
' caret is placed after the same number of digits as before. The value properties read back
' through the same helpers, so their result depends on Separator and AddSeparator at the moment of
' reading.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports Landador.Extensions

Namespace Controlli
Public Class ByteTextBox : Inherits TextBox
  Private Const CategoryName As String = "ByteSetting"
  Private mSeparator As Char = "-"c
  Private mAddSeparator As Boolean

  ''' <summary>
  ''' Empty input is accepted before the pattern is tried; otherwise every
  ''' character must be 0-9, a-f or A-F.
  ''' </summary>
  Public Shared Function IsHexadecimal(ByVal c As String) As Boolean
    If (String.IsNullOrEmpty(c)) Then Return True

    ' ^                 # match beginning of string
    ' [a-fA-F0-9]       # match a single character present in the list below
    '                   #   a character in the range between "a" and "f". The character comparison is case-insensitive.
    '                   #   a character in the range between "A" and "F". The character comparison is case-insensitive.
    '                   #   a character in the range between "0" and "9"
    ' +                 # match between one and unlimited times, as many times as possible, giving back as needed (greedy)
    ' $                 # match end of string

    Dim regex As New System.Text.RegularExpressions.Regex( _
        "^[a-fA-F0-9]+$")

    Return regex.IsMatch(c)
  End Function

  Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Dim k As String = CStr(e.KeyChar)

    ' Backspace is the only non-hex key let through. Any other rejected character is swallowed
    ' through Handled, and accepted digits are upper-cased.
    If (Not IsHexadecimal(k) AndAlso k <> Char.ConvertFromUtf32(Keys.Back)) Then
      e.Handled = True
    Else
      k = k.ToUpper()
      e.KeyChar = k(0)
      MyBase.OnKeyPress(e)
    End If
  End Sub

  <Description("Carattere di separazione tra byte esadecimale."), _
      Category(CategoryName), _
      Localizable(False), _
      DefaultValue("-"c)> _
  Public Property Separator() As Char
    Get
      Return mSeparator
    End Get
    Set(ByVal Value As Char)
      mSeparator = Value
    End Set
  End Property

  <Description("Aggiunge il carattere di separazione tra byte esadecimale."), _
      Category(CategoryName), _
      Localizable(False), _
      DefaultValue(CBool(0))> _
  Public Property AddSeparator() As Boolean
    Get
      Return mAddSeparator
    End Get
    Set(ByVal Value As Boolean)
      mAddSeparator = Value
    End Set
  End Property

  Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
    Dim oldPosition As Integer = Me.SelectionStart
    Dim s As String
    Dim position As Integer

    If (mAddSeparator) Then
      s = getHexChars(Me.Text, CStr(mSeparator))
      s = getHexSepChars(s, CStr(mSeparator))
      ' Counts the hex digits left of the old caret, so the caret can be restored once the text is
      ' rebuilt.
      position = getHexChars(Me.Text.Substring(0, oldPosition), CStr(mSeparator)).Length
      ' Adds one slot for each separator before the caret. For example, "ABC" becomes "AB-C" and
      ' the caret moves to 3 + (2 \ 2) = 4. With 0 digits, (-1) \ 2 truncates to 0.
      position += (position - 1) \ 2
    Else
      s = getHexChars(Me.Text, String.Empty)
      position = getHexChars(Me.Text.Substring(0, oldPosition), String.Empty).Length
    End If

    ' Assigning Text may run this handler again. That nested pass sees digits that are already
    ' normalised and rebuilds the same string.
    Me.Text = s
    Me.SelectionStart = position

    MyBase.OnTextChanged(e)
  End Sub

  ''' <summary>
  ''' Splits the digits into pairs with the separator, leaving an odd last digit alone. For "ABCDE",
  ''' l becomes 3, the loop adds "-CD", and i ends at 2, so "-E" completes "AB-CD-E". Inputs of two
  ''' characters or fewer are returned unchanged.
  ''' </summary>
  Private Shared Function getHexSepChars(ByVal s As String, ByVal separator As String) As String
    Dim l As Integer = s.Length

    If (l <= 2) Then Return s

    Dim remaining As Boolean = l Mod 2 > 0
    l = l \ 2
    If (remaining) Then l += 1

    Dim r As String = s(0) & s(1)
    Dim i As Integer
    If (remaining) Then
      For i = 1 To l - 2
        r &= separator & s(2 * i) & s(2 * i + 1)
      Next
      r &= separator & s(2 * i)
    Else
      For i = 1 To l - 1
        r &= separator & s(2 * i) & s(2 * i + 1)
      Next
    End If

    Return r
  End Function

  ''' <summary>
  ''' Trims the input, removes the separator when it passes IsNotEmptyOrWhiteSpace, then keeps each
  ''' character that IsHexadecimal accepts. Input with no valid digits yields an empty string.
  ''' </summary>
  Private Shared Function getHexChars(ByVal s As String, ByVal separator As String) As String
    Dim r As String = s.Trim()

    If (separator.IsNotEmptyOrWhiteSpace) Then r = r.Replace(separator, String.Empty)

    Dim i As Integer
    Dim result As String = String.Empty
    For i = 0 To r.Length - 1
      If (IsHexadecimal(CStr(r(i)))) Then
        result &= r(i)
      End If
    Next

    Return result
  End Function

  <Description("Valore Stringa senza separatore"), _
      Category(CategoryName), _
      Localizable(False), _
      DefaultValue("")> _
  Public ReadOnly Property StringValue() As String
    Get
      If (mAddSeparator) Then
        Return getHexChars(Me.Text, CStr(mSeparator))
      Else
        Return getHexChars(Me.Text, String.Empty)
      End If
    End Get
  End Property

  <Description("Valore Stringa con separatore"), _
      Category(CategoryName), _
      Localizable(False), _
      DefaultValue("")> _
  Public ReadOnly Property StringSeparatorValue() As String
    Get
      If (mAddSeparator) Then
        Return getHexSepChars(getHexChars(Me.Text, CStr(mSeparator)), CStr(mSeparator))
      Else
        ' Groups the digits with Separator even when AddSeparator is off.
        Return getHexSepChars(getHexChars(Me.Text, String.Empty), CStr(mSeparator))
      End If
    End Get
  End Property

  <Description("Array di Byte"), _
      Category(CategoryName), _
      Localizable(False), _
      Browsable(False)> _
  Public Property ByteValue() As Byte()
    Get
      Dim r As String

      If (mAddSeparator) Then
        r = getHexChars(Me.Text, CStr(mSeparator))
      Else
        r = getHexChars(Me.Text, String.Empty)
      End If

      Return r.HexStringToBytes()
    End Get
    Set(ByVal Value As Byte())
      ' Always writes separators; OnTextChanged then reformats the text according to AddSeparator.
      Me.Text = Value.BytesToHexString(CStr(mSeparator))
    End Set
  End Property

End Class
End Namespace
