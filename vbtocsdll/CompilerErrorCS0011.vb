Public NotInheritable Class CompilerErrorCS0011
    Inherits CSharpCompilerError

    ''' <summary>
    ''' A reference is added only when none with this name exists, so repeated errors naming one
    ''' assembly add it once.
    ''' </summary>
    Public Overrides Function FixLine() As String
        ' Add Missing assembly references

        If Not Project.References.ContainsAssemblyNamed(AssemblyName()) Then
            ' need to add the assembly
            Dim ar As New AssemblyReference()
            ar.AssemblyName = AssemblyName
            ar.Name = ar.AssemblyName
            ar.ManuallyAdded = True

            Project.References.Add(ar)

            ' Runs after the reference is added so the converted project includes it.
            Project.ConvertProjectFile()

            FixMethod = ModFixMethod.FixMethod.CS0011_Add_Missing_Assembly
            Fixed = True
            ' Cleared after the reference list changes, so parameters set up before the change are
            ' not kept.
            Project.Compiler.CompilerParameters = Nothing

            ' add a note about why the new reference was added
            Dim note As String = "Reference added to assembly: " & AssemblyName()
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Missing_assembly_reference_added_for_base_class, note)
        End If

        ' The base fix runs in both branches, whether or not a reference was added.
        Return MyBase.FixLine()
    End Function

    Private Function AssemblyName() As String
        ' Takes the last space-separated word (or the simple name of a quoted full display name)
        ' and strips quotes and a trailing period, e.g. 'Foo.Core'. becomes Foo.Core.
        Dim parts() As String = ErrorText.Split(New Char() {" "c})
        Dim asmName As String = parts(UBound(parts))

        If asmName.Contains("=") Then
            Dim quoted() As String = ErrorText.Split(New Char() {"'"c})
            If quoted.Length >= 3 Then
                asmName = quoted(UBound(quoted) - 1).Split(New Char() {","c})(0).Trim()
            End If
        End If

        asmName = Replace(asmName, "'", "")

        ' Guards Right against an empty word, which occurs when the message ends in a space.
        If asmName.Length > 0 Then
            If Right(asmName, 1) = "." Then
                asmName = Left(asmName, asmName.Length - 1)
            End If
        End If

        Return asmName
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0011"
    End Function

    ''' <summary>
    ''' Create a new instance of this object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Create a new instance and set some properties
    ''' </summary>
    ''' <param name="ce"></param>
    ''' <param name="project"></param>
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

End Class
