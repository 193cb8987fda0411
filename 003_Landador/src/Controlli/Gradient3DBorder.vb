' Gradient3DBorder holds the style, colour and width of a gradient 3D border for an owning
' control, and it appears in the property grid as an expandable sub-object. Every setter
' invalidates the owner so that the change is repainted. The width is kept between 2 and half the
' owner's smaller side, both when it is set and again when it is read.
Imports System.ComponentModel
Imports System.Drawing.Design

Namespace Controlli
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Gradient3DBorder
        ''' <summary>
        ''' The owner is required: the setters and the Width getter all dereference it.
        ''' </summary>
        Private mControl As Control
        Private mStyle As Gradient3DBorderStyle
        Private mWidth As Integer = 8
        Private mColor As Color = System.Drawing.SystemColors.Control

        Friend Sub New(owner As Control)
            MyBase.New()

            mControl = owner
        End Sub

        <Description("Imposta il tipo di bordo gradiente 3D."), DefaultValue(GetType(Gradient3DBorderStyle), "None")>
        Public Property Style() As Gradient3DBorderStyle
            Get
                Return mStyle
            End Get

            Set
                mStyle = value
                mControl.Invalidate
            End Set
        End Property

        <Description("Imposta il colore del bordo gradiente 3D."), DefaultValue(GetType(Color), "Control")>
        Public Property Color() As Color
            Get
                Return mColor
            End Get
            Set
                mColor = value
                mControl.Invalidate
            End Set
        End Property

        <Description("Imposta lo spessore del bordo gradiente 3D."), DefaultValue(8)>
        Public Property Width() As Integer
            Get
                ' Clamped again on read, because the owner may be resized after the setter ran.
                ' For example, on a 100x40 control a stored 30 reads as 20, and on a 3x10 control
                ' the maximum is 1, so the result is still 2.
                Dim theMaxWidth As Integer = (System.Math.Min(mControl.Width, mControl.Height) \ 2)
                Return System.Math.Max(System.Math.Min(mWidth, theMaxWidth), 2)
            End Get
            Set
                mWidth = value
                ' Clamps the stored value against the owner's current size, so a later resize
                ' cannot raise it back above the limit.
                checkWidth
                mControl.Invalidate
            End Set
        End Property

        Private Sub checkWidth()
            Dim theMaxWidth As Integer = (System.Math.Min(mControl.Width, mControl.Height) \ 2)

            If (Me.mWidth > theMaxWidth) Then
                Me.mWidth = theMaxWidth
            End If

            If (Me.mWidth < 2) Then
                Me.mWidth = 2
            End If
        End Sub
        Public Overrides Function ToString() As String
            ' An empty string leaves the collapsed row in the property grid without a summary.
            Return ""
        End Function
    End Class
End Namespace
