''' <summary>
''' Holds one build configuration's name, output path and defined-constant table.
''' </summary>
Public NotInheritable Class ProjectConfig
    Public Name, OutputPath As String
    Public DefineConstants As Hashtable
End Class
