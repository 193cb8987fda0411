' Swaps a Graphics drawing setting for the span of a Using block and puts the saved value back on
' Dispose. Each constructor saves the current value before changing it, so nested helpers must be
' disposed in reverse order for the outermost saved value to end up in place.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text


Namespace Controlli.Renderer
    Friend Class UseAntiAlias
        Implements IDisposable

        Private mGraphics As Graphics
        Private mOld As SmoothingMode

        ''' <summary>
        ''' The existing smoothing mode is saved before anti-aliasing is forced, so Dispose returns
        ''' the Graphics to whatever mode the caller had.
        ''' </summary>
        Public Sub New(ByVal g As Graphics)
            mGraphics = g
            mOld = mGraphics.SmoothingMode
            mGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            mGraphics.SmoothingMode = mOld
        End Sub
    End Class

    Friend Class UseClearTypeGridFit
        Implements IDisposable
        Dim _g As Graphics
        Dim _old As TextRenderingHint
        Public Sub New(ByVal g As Graphics)
            _g = g
            _old = _g.TextRenderingHint
            _g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _g.TextRenderingHint = _old
        End Sub
    End Class

    Friend Class UseClipping
        Implements IDisposable
        Dim _g As Graphics
        Dim _old As Region
        Public Sub New(ByVal g As Graphics, ByVal path As GraphicsPath)
            _g = g
            _old = g.Clip
            ' Working on a clone leaves _old untouched, and intersecting means the new clip can
            ' only shrink the drawable area, never reach past the caller's clip.
            Dim reg As Region = _old.Clone()
            reg.Intersect(path)
            _g.Clip = reg
            reg.Dispose()
        End Sub

        Public Sub New(ByVal g As Graphics, ByVal region As Region)
            _g = g
            _old = g.Clip
            Dim reg As Region = _old.Clone()
            reg.Intersect(region)
            _g.Clip = reg
            reg.Dispose()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The saved region is restored and then disposed, so each instance must be disposed
            ' only once.
            _g.Clip = _old
            _old.Dispose()
        End Sub
    End Class

End Namespace
