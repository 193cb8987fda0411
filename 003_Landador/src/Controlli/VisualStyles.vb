Namespace Controlli
    ''' <summary>
    ''' Mozilla is 0 and so the default style, not XP.
    ''' </summary>
    Public Enum VisualStyles
        Mozilla
        XP
        Win9x
        ''' <summary>
        ''' Elementi delimitati da : 
        ''' </summary>
        DoubleDots
        ''' <summary>
        ''' Elementi delimitati da | - |
        ''' </summary>
        Lines
    End Enum
End Namespace
