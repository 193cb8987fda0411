Namespace Controlli
    ''' <summary>
    ''' Helpers of the controls' design-time attributes.
    ''' </summary>
    Friend Module MiscFunctions
        ''' <summary>The texts of the property descriptions (LocalisableDescription).</summary>
        Public Function GetDesignTimeResources() As Resources.ResourceManager
            Return DesignResources.ResourceManager
        End Function
    End Module
End Namespace
