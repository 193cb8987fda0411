' BlendFill describes a two-colour linear gradient (style, start and finish colours, and enabled
' and glossy flags) and makes brushes from it. Every setter raises Changed, which lets an owner
' listen and repaint. Glossy and Style depend on each other: a non-vertical style clears Glossy,
' and setting Glossy forces the vertical style. ToString builds a culture-aware summary for the
' property grid.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports Landador.Drawing
Imports System.Windows.Forms.VisualStyles

Namespace Controlli
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class BlendFill

    ''' <summary>
    ''' Raised by every property setter through invalidate; the class itself does not paint.
    ''' </summary>
    Public Event Changed()

    Protected Overridable Sub OnChanged()
        RaiseEvent Changed()
    End Sub

    Private mStyle As BlendStyle = BlendStyle.Vertical
    Private mStartColour As Color = SystemColors.InactiveCaption
    Private mFinishColour As Color = SystemColors.Window

    Private mEnabled As Boolean = False


    Private mGlossy As Boolean = False


    Public Sub New()

    End Sub


    Private Sub invalidate()


        OnChanged()

    End Sub

    <LocalisableDescription("BlendFill.Style"), Category("Appearance"), DefaultValue(CInt(BlendStyle.Vertical))>
    Public Property Style() As BlendStyle
        Get
            Return mStyle
        End Get
        Set(value As BlendStyle)
            mStyle = value

            ' Glossy is only kept with the vertical style.
            If mStyle <> BlendStyle.Vertical Then
                mGlossy = False
            End If

            invalidate()
        End Set
    End Property

    <LocalisableDescription("BlendFill.StartColour"), Category("Appearance"), DefaultValue(GetType(Color), "InactiveCaption")>
    Public Property StartColor() As Color
        Get
            Return mStartColour
        End Get
        Set(value As Color)
            mStartColour = value
            invalidate()
        End Set
    End Property

    <LocalisableDescription("BlendFill.FinishColour"), Category("Appearance"), DefaultValue(GetType(Color), "Window")>
    Public Property FinishColor() As Color
        Get
            Return mFinishColour
        End Get
        Set(value As Color)
            mFinishColour = value
            invalidate()
        End Set
    End Property

    <Description("BlendFill abilitato."), Category("Appearance"), DefaultValue(False)>
    Public Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(value As Boolean)
            mEnabled = value
            invalidate()
        End Set
    End Property

    <Description("BlendFill Glossy."), Category("Appearance"), DefaultValue(False)>
    Public Property Glossy() As Boolean
        Get
            Return mGlossy
        End Get
        Set(value As Boolean)
            mGlossy = value

            ' Runs for both True and False, so setting Glossy always resets the style to Vertical.
            mStyle = BlendStyle.Vertical
            invalidate()
        End Set
    End Property

    <LocalisableDescription("BlendFill.GetLinearGradientBrush"), Category("Appearance")>
    Public Function GetLinearGradientBrush(r As Rectangle) As LinearGradientBrush
        Return GetLinearGradientBrush(r, False)
    End Function

    <LocalisableDescription("BlendFill.GetLinearGradientBrush2"), Category("Appearance")>
    Public Function GetLinearGradientBrush(r As Rectangle, reverseForRTL As Boolean) As LinearGradientBrush
        ' A horizontal right-to-left gradient swaps the two colours and keeps a 0 degree angle
        ' instead of turning the brush by 180 degrees.
        If (reverseForRTL And (mStyle = BlendStyle.Horizontal)) Then
            Return New LinearGradientBrush(r, mFinishColour, mStartColour, 0.0F)
        Else
            ' The enum value is passed as an Integer, so the angle follows the numeric value of
            ' mStyle.
            Return New LinearGradientBrush(r, mStartColour, mFinishColour, getAngle(CInt(mStyle), reverseForRTL))
        End If
    End Function

    <LocalisableDescription("BlendFill.GetLinearGradientGlossyBrush"), Category("Appearance")>
    Public Function GetLinearGradientGlossyBrush(r As Rectangle) As LinearGradientBrush
        ' The factor jumps from 0.6 to 1.0 at 45% of the height, which gives a hard highlight
        ' edge. Below that edge it fades back to 0.3, that is, 30% of the way from the finish
        ' colour toward the start colour.
        Dim _Blend As New Blend
        _Blend.Positions = New Single() {0.0F, 0.45F, 0.45F, 1.0F}
        _Blend.Factors = New Single() {0.0F, 0.6F, 1.0F, 0.3F}

        ' At 90 degrees the gradient runs from top to bottom, so the finish colour is at the top
        ' (factor 0) and the start colour is at full strength (factor 1).
        Dim lgb As New LinearGradientBrush(r, mFinishColour, mStartColour, 90.0F)
        lgb.Blend = _Blend

        Return lgb
    End Function


    ''' <summary>
    ''' A value of 1 always gives 90 degrees. The values 0, 2 and 3 are mirrored when reversed: 0
    ''' becomes 180, and 45 and 135 swap. Unknown values fall back to 0.
    ''' </summary>
    Private Shared Function getAngle(inDirection As Integer, inReverseForRTL As Boolean) As Single
        Select Case inDirection
            Case 0
                If (inReverseForRTL) Then
                    Return 180.0F
                Else
                    Return 0.0F
                End If
            Case 1
                Return 90.0F
            Case 2
                If (inReverseForRTL) Then
                    Return 135.0F
                Else
                    Return 45.0F
                End If
            Case 3
                If (inReverseForRTL) Then
                    Return 45.0F
                Else
                    Return 135.0F
                End If
            Case Else
                Return 0.0F
        End Select
    End Function

    Public Overrides Function ToString() As String
        ' Passing Nothing makes the formatter use the current culture.
        Return BlendFill.blendFillToString(Me, Nothing)
    End Function

    Private Shared Function blendFillToString(inBf As BlendFill, inCulture As CultureInfo) As String
        Dim theBuffer(2) As String
        With TypeDescriptor.GetConverter(GetType(System.Int32))
        End With
        With TypeDescriptor.GetConverter(GetType(Color))
            Dim theSeparator As String
            If (inCulture Is Nothing) Then
                inCulture = CultureInfo.CurrentCulture
            End If
            ' For example, with a comma list separator and the default values, the result is
            ' "Vertical, (InactiveCaption), (Window)".
            theSeparator = (inCulture.TextInfo.ListSeparator & " "c)
            theBuffer(0) = [Enum].GetName(GetType(BlendStyle), inBf.Style)
            theBuffer(1) = .ConvertToString(inBf.StartColor)
            theBuffer(2) = .ConvertToString(inBf.FinishColor)
            Dim sb As New Text.StringBuilder()
            sb.Append(theBuffer(0))
            sb.Append(theSeparator)
            sb.Append("(")
            sb.Append(theBuffer(1))
            sb.Append(")")
            sb.Append(theSeparator)
            sb.Append("(")
            sb.Append(theBuffer(2))
            sb.Append(")")
            Return sb.ToString()
        End With
    End Function

End Class
End Namespace
