''' <summary>
''' Handles CS1969, a dynamic expression whose required types are missing, by adding a manually
''' added Microsoft.CSharp reference when the project lacks one. It then reconverts the project,
''' clears its compiler parameters and records a conversion note. When the reference is already
''' present nothing changes, and the base FixLine result is returned either way.
''' </summary>
Public NotInheritable Class CompilerErrorCS1969
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim assemblyName As String = "Microsoft.CSharp"
        If Not Project.References.ContainsAssemblyNamed(assemblyName) Then
            Dim ar As New AssemblyReference()
            ar.AssemblyName = assemblyName
            ' The display name is set to the assembly name itself.
            ar.Name = ar.AssemblyName
            ar.ManuallyAdded = True
            Project.References.Add(ar)
            Project.ConvertProjectFile()
            FixMethod = ModFixMethod.FixMethod.CS0011_Add_Missing_Assembly
            Fixed = True
            Project.Compiler.CompilerParameters = Nothing
            Dim note As String = "Reference added to assembly: " & assemblyName
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Missing_assembly_reference_added_for_type, note)
        End If
        Return MyBase.FixLine()
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS1969"
    End Function
End Class
