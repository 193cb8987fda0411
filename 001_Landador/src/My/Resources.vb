Namespace My.Resources
    ''' <summary>The program's own resources (Resources.resx beside this file).</summary>
    Friend Module Resources
        Private ReadOnly Manager As New Global.System.Resources.ResourceManager("Landador.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property AppIcon As Icon
            Get
                ' CType of Nothing yields Nothing, so when no "AppIcon" entry is found the
                ' property returns no icon instead of failing here.
                Return CType(Manager.GetObject("AppIcon"), Icon)
            End Get
        End Property
    End Module
End Namespace
