' Extension methods for integer bit access, hex formatting and drawing text upside down. The Bit
' and SetBit overloads pass straight through to Utils.Converter for each integer width. SetBit
' takes its target ByRef, so the caller's variable is changed in place. DrawReverseString rotates
' the drawing 180 degrees inside a graphics container, so the caller's transform is untouched
' afterwards.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Xml.XPath



Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices

Namespace Extensions
Public Module Extensions

#Region "Int32"


  ''' <summary>
  ''' Converte un intero in una stringa esadecimale di 8 cifre.
  ''' </summary>
  <Extension()>
  Public Function ToStringHex(ByVal value As Int32) As String
    ' X8 pads with zeros to eight uppercase digits and shows negatives in two's complement: 255
    ' gives 000000FF, and -1 gives FFFFFFFF.
    Return value.ToString("X8")
  End Function

  <Extension()>
  Public Function Bit(ByVal i As Integer, ByVal index As Integer) As Boolean
    Return Utils.Converter.GetBit(i, index)
  End Function

  ''' <summary>
  ''' Indica il valore di un bit in una variabile UInt32
  ''' </summary>
  ''' <param name="i">Valore</param>
  ''' <param name="index">Indice del bit da restituire</param>
  ''' <returns>Il valore del bit index</returns>
  <Extension()>
  Public Function Bit(ByVal i As UInteger, ByVal index As Integer) As Boolean
    Return Utils.Converter.GetBit(i, index)
  End Function

  <Extension()>
  Public Function Bit(ByVal i As Short, ByVal index As Integer) As Boolean
    Return Utils.Converter.GetBit(i, index)
  End Function

  <Extension()>
  Public Function Bit(ByVal i As UShort, ByVal index As Integer) As Boolean
    Return Utils.Converter.GetBit(i, index)
  End Function

  <Extension()>
  Public Function Bit(ByVal i As Byte, ByVal index As Integer) As Boolean
    Return Utils.Converter.GetBit(i, index)
  End Function
  <Extension()>
  Public Function Bit(ByVal i As SByte, ByVal index As Integer) As Boolean
    Return Utils.Converter.GetBit(i, index)
  End Function

#Region "SetBit"
  ''' <summary>
  ''' Called on a variable, the ByRef parameter lets the changed bit land back in that variable;
  ''' called on a value that is not a variable, the change is lost.
  ''' </summary>
  <Extension()>
  Public Sub SetBit(ByRef i As Byte, ByVal index As Integer, ByVal valore As Boolean)
    Utils.Converter.SetBit(i, index, valore)
  End Sub
  <Extension()>
  Public Sub SetBit(ByRef i As SByte, ByVal index As Integer, ByVal valore As Boolean)
    Utils.Converter.SetBit(i, index, valore)
  End Sub
  <Extension()>
  Public Sub SetBit(ByRef i As Short, ByVal index As Integer, ByVal valore As Boolean)
    Utils.Converter.SetBit(i, index, valore)
  End Sub
  <Extension()>
  Public Sub SetBit(ByRef i As UShort, ByVal index As Integer, ByVal valore As Boolean)
    Utils.Converter.SetBit(i, index, valore)
  End Sub
  <Extension()>
  Public Sub SetBit(ByRef i As Integer, ByVal index As Integer, ByVal valore As Boolean)
    Utils.Converter.SetBit(i, index, valore)
  End Sub
  <Extension()>
  Public Sub SetBit(ByRef i As UInteger, ByVal index As Integer, ByVal valore As Boolean)
    Utils.Converter.SetBit(i, index, valore)
  End Sub

#End Region

#End Region


#Region "Graphics"

  <Extension()>
  Public Sub DrawReverseString(ByRef g As Graphics, ByVal s As String, ByVal font As Font, ByVal brush As Brush, ByVal layoutRectangle As RectangleF, ByVal format As StringFormat)
    Dim boxState As GraphicsContainer = g.BeginContainer()

    ' The transforms prepend, so each point is rotated first and then shifted: (x, y) becomes
    ' (2L+W-x, 2T+H-y), which turns the rectangle about its own centre. With L=10, T=20, W=100,
    ' H=30 the corner (10, 20) lands on (110, 50), the opposite corner. Text drawn into the same
    ' layoutRectangle therefore appears upside down in the same place.
    g.TranslateTransform(layoutRectangle.Left * 2 + layoutRectangle.Width, layoutRectangle.Top * 2 + layoutRectangle.Height)
    g.RotateTransform(180.0F)
    g.DrawString(s, font, brush, layoutRectangle, format)

    ' Restores the transform saved by BeginContainer, so later drawing on g is not rotated.
    g.EndContainer(boxState)
  End Sub
#End Region


End Module
End Namespace
