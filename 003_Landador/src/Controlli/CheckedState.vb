Namespace Controlli
    ''' <summary>
    ''' Codifica le opzioni di stato dei check box
    ''' </summary>
    Public Enum CheckedState
        ''' <summary>
        ''' Zero is the default, so unset values read None, not Unchecked.
        ''' </summary>
        None = 0
        Unchecked = 1
        Checked = 2
        Indeterminate = 3
    End Enum

End Namespace
