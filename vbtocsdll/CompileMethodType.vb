''' <summary>
''' Ways to compile: .NET Framework, Visual Studio, or Visual Studio only when necessary.
''' </summary>
Public Enum CompileMethodType
    Net_Framework
    Visual_Studio
    Visual_Studio_If_Necessary
End Enum
