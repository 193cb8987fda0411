Namespace Risorse
    ''' <summary>
    ''' XML data that Configuration.Load reads into the typed DataSets: Constant.xml (ConstDS),
    ''' ConstantLoc.xml (ConstLocDS) and Definition.xml (DefinitionDS), embedded beside this file.
    ''' </summary>
    Friend Class Res
        Private Shared Function read(name As String) As String
            Using r As New IO.StreamReader(GetType(Res).Assembly.GetManifestResourceStream("Landador.Risorse." & name & ".xml"))
                Return r.ReadToEnd
            End Using
        End Function

        Friend Shared ReadOnly Property Constant As String
            Get
                Return read("Constant")
            End Get
        End Property

        Friend Shared ReadOnly Property ConstantLoc As String
            Get
                Return read("ConstantLoc")
            End Get
        End Property

        Friend Shared ReadOnly Property Definition As String
            Get
                Return read("Definition")
            End Get
        End Property
    End Class
End Namespace
