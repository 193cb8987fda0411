' Picks the renderer that ToolStripManager applies to tool strips across the application, from one
' of eight renderer classes chosen by an enum value, and reads that global renderer back. Every
' call to SetManagerRenderer builds a new renderer object rather than using a shared Instance
' property.
Namespace Controlli.Renderer
    Public NotInheritable Class Utils
        ''' <summary>
        ''' Members start at 1, so an uninitialised RendererType (0) matches no case below.
        ''' </summary>
        Public Enum RendererType
            System = 1
            Professional = 2
            Windows7 = 3
            VS2010 = 4
            VS2012 = 5
            Office2003Blue = 6
            Office2007Azure = 7
            Office2007 = 8
        End Enum

        Public Shared Sub SetManagerRenderer(type As RendererType)

            ' A value outside 1 to 8 falls through every Case and leaves the current manager
            ' renderer unchanged.
            Select Case type
                Case RendererType.System
                    ToolStripManager.Renderer = New ToolStripSystemRenderer()
                    Exit Select
                Case RendererType.Professional
                    ToolStripManager.Renderer = New ToolStripProfessionalRenderer()
                    Exit Select
                Case RendererType.Windows7
                    ToolStripManager.Renderer = New Windows7Renderer()
                    Exit Select
                Case RendererType.VS2010
                    ToolStripManager.Renderer = New VS2010Renderer()
                    Exit Select
                Case RendererType.VS2012
                    ToolStripManager.Renderer = New VS2012Renderer()
                    Exit Select
                Case RendererType.Office2003Blue
                    ToolStripManager.Renderer = New Office2003BlueRenderer()
                    Exit Select
                Case RendererType.Office2007Azure
                    ToolStripManager.Renderer = New Office2007AzureRenderer()
                    Exit Select
                Case RendererType.Office2007
                    ToolStripManager.Renderer = New Office2007Renderer()
                    Exit Select
            End Select
        End Sub

        ''' <summary>
        ''' Returns whatever renderer is currently set, including one assigned somewhere other than
        ''' SetManagerRenderer.
        ''' </summary>
        Public Shared Function GetManagerRenderer() As ToolStripRenderer
            Return ToolStripManager.Renderer
        End Function

    End Class
End Namespace
