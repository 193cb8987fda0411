' Extends Button so that it keeps the standard system look when it has no parent or the parent
' uses SystemColors.Control, and switches to a flat look with a fixed palette on any other parent
' color. The palette is built once per instance by ButtonColors.GetButtonColors. setColors applies
' it whenever the button's own back color, the parent's back color or the enabled state changes.
' FlatStyle and FlatAppearance are shadowed only to hide them from the designer and from
' serialization, since setColors overwrites them.
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Landador.Controlli.Drawing

Namespace Controlli
''' <summary>
''' Classe che estende button per il disegno in stile Office 2003
''' </summary>
''' <remarks></remarks>
Public Class ButtonEx2
    Inherits Button

#Region " InternalSuperClass "

#Region " vbCollectionBase "

#Region " Costructors "

#Region " Destructor "

#End Region

#End Region


#End Region


#End Region

#Region " Costants "
#End Region

#Region " MemberVars "

    ''' <summary>
    ''' Per-instance palette; its values are fixed at construction and read only by setColors.
    ''' </summary>
    Private ReadOnly mButtonColors As ButtonColors = ButtonColors.GetButtonColors()

#Region " ButtonColors "

#End Region

#End Region

#Region " Events Declarations "
#End Region

#Region " Costructors "

#Region " Destructor "
#End Region

#End Region

#Region " Properties "

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property FlatAppearance As FlatButtonAppearance
        Get
            Return MyBase.FlatAppearance
        End Get
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property FlatStyle As System.Windows.Forms.FlatStyle
        Get
            Return MyBase.FlatStyle
        End Get
        Set(value As FlatStyle)
            MyBase.FlatStyle = value
        End Set
    End Property


#End Region

#Region " Methods "
#End Region

#Region " Events Handlers "

    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
        MyBase.OnBackColorChanged(e)
        setColors()
    End Sub

    Protected Overrides Sub OnParentBackColorChanged(ByVal e As EventArgs)
        MyBase.OnParentBackColorChanged(e)
        setColors()
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Forced because the enabled and disabled states use different colors while FlatStyle
        ' stays the same, which the guard in setColors would otherwise skip.
        setColors(True)
    End Sub

    Private Sub setColors(Optional force As Boolean = False)
        ' Se il colore del genitore è il default setta il colore di default
        If Me.Parent Is Nothing OrElse Me.Parent.BackColor = SystemColors.Control Then
            ' Without force, work is done only when switching mode. Setting BackColor below
            ' re-enters this method through OnBackColorChanged. Because FlatStyle is assigned
            ' first, the re-entrant call finds the style already matching and returns, so the
            ' order of these assignments prevents recursion.
            If force OrElse Me.FlatStyle <> FlatStyle.Standard Then
                Me.UseCompatibleTextRendering = False
                Me.FlatStyle = FlatStyle.Standard
                Me.BackColor = SystemColors.Control
                Me.UseVisualStyleBackColor = True
            End If
        Else
            If force OrElse Me.FlatStyle <> FlatStyle.Flat Then
                With mButtonColors
                    Me.UseCompatibleTextRendering = False
                    Me.FlatStyle = FlatStyle.Flat

                    If Me.Enabled Then
                        ' Enabled buttons use the palette back color darkened by DarkColor with
                        ' amount 10; disabled ones use a lightened tint of the disabled color with
                        ' a matching border.
                        Me.BackColor = Colors.DarkColor(.BackColor, 10)
                        Me.FlatAppearance.BorderColor = .BorderColor
                    Else
                        Me.BackColor = Colors.LightenColor(.DisabledForeColor, 90)
                        Me.FlatAppearance.BorderColor = .DisabledForeColor
                    End If
                    Me.FlatAppearance.MouseDownBackColor = .MouseDownBackColor
                    Me.FlatAppearance.MouseOverBackColor = .MouseOverBackColor

                    Me.UseVisualStyleBackColor = True
                End With
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Holds the colors for the flat mode; only GetButtonColors fills them, and ForeColor is not
    ''' set there.
    ''' </summary>
    Private Class ButtonColors

        Private mBackColor As Color
        Private mForeColor As Color
        Private mMouseOverBackColor As Color
        Private mMouseDownBackColor As Color
        Private mBorderColor As Color
        Private mDisabledForeColor As Color

#Region " Properties "

        Public Property DisabledForeColor As Color
            Get
                Return mDisabledForeColor
            End Get
            Set(value As Color)
                mDisabledForeColor = value
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return mBorderColor
            End Get
            Set(value As Color)
                mBorderColor = value
            End Set
        End Property

        Public Property MouseDownBackColor As Color
            Get
                Return mMouseDownBackColor
            End Get
            Set(value As Color)
                mMouseDownBackColor = value
            End Set
        End Property

        Public Property MouseOverBackColor As Color
            Get
                Return mMouseOverBackColor
            End Get
            Set(value As Color)
                mMouseOverBackColor = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
            End Set
        End Property
#End Region

#Region " Methods "

        Public Shared Function GetButtonColors() As ButtonColors
            ' Inside the class, the object initializer can assign the private field directly.
            Dim bc As New ButtonColors With {.mMouseOverBackColor = Color.FromArgb(247, 212, 145)}
            ' The mouse-down color is derived from the mouse-over color with DarkColor at amount
            ' 20, so changing the mouse-over value also shifts the pressed color.
            bc.mMouseDownBackColor = Colors.DarkColor(bc.mMouseOverBackColor, 20)
            bc.mBorderColor = Color.FromArgb(0, 120, 215)
            bc.mBackColor = Color.FromArgb(227, 239, 255)
            bc.mDisabledForeColor = Color.FromArgb(160, 160, 160)
            Return bc
        End Function

#End Region

    End Class

End Class
End Namespace
