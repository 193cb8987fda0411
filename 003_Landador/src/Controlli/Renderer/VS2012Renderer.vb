' Exposes a renderer built on ToolStripProfessionalRenderer whose only additions are the VS2012
' color table handed to the base constructor and a lazily created shared Instance.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Controlli.Renderer

    Public Class VS2012Renderer
        Inherits ToolStripProfessionalRenderer

        ''' <summary>
        ''' Stays Nothing until Instance is first read; SetManagerRenderer makes its own renderer
        ''' instead of using this one.
        ''' </summary>
        Private Shared mIinstance As VS2012Renderer
        Public Overloads Shared ReadOnly Property Instance() As VS2012Renderer
            Get
                If mIinstance Is Nothing Then
                    mIinstance = New VS2012Renderer
                End If
                Return mIinstance
            End Get
        End Property

        Public Sub New()
            MyBase.New(New VS2012)
        End Sub

    End Class

End Namespace
