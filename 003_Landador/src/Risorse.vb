''' <summary>
''' Friend class with no members, visible only inside this assembly.
''' </summary>
Friend Class Risorse
End Class
