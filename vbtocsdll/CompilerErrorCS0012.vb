''' <summary>
''' Handles C# error CS0012 by reading the missing assembly's name from the error text and adding it
''' to the project's references. FixLine calls AssemblyName and skips the addition when the project
''' already references that name. Otherwise it registers a manually added reference, regenerates the
''' project file, sets the compiler's CompilerParameters to Nothing and inserts a conversion note.
''' It always finishes with the base FixLine, and ForceFix returns True.
''' </summary>
Public NotInheritable Class CompilerErrorCS0012
    Inherits CSharpCompilerError

    Public Overrides Function FixLine() As String

        If Not Project.References.ContainsAssemblyNamed(AssemblyName()) Then

            Dim ar As New AssemblyReference()

            ar.AssemblyName = AssemblyName()
            ar.Name = ar.AssemblyName
            ar.ManuallyAdded = True
            ar.Project = Project
            Project.References.Add(ar)
            Project.ConvertProjectFile()

            FixMethod = ModFixMethod.FixMethod.CS0012_Add_Missing_Assembly
            Fixed = True
            Project.Compiler.CompilerParameters = Nothing

            Dim note As String = "Reference added to assembly: " & AssemblyName()
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Missing_assembly_reference_added_for_type, note)

        End If

        Return MyBase.FixLine()
    End Function
    Private Function FileName() As String
        Try
            Dim pos = InStr(ErrorText, "You must add a reference to assembly")
            Return AssemblyLoad(Mid(ErrorText, pos + 38, ErrorText.Length - pos - 39)).Location
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Function AssemblyName() As String
        'The type 'Google.Protobuf.CodedInputStream' is defined in an assembly that is not referenced.  You must add a reference to assembly 'Google.Protobuf, Version=2.0.0.0, Culture=neutral, PublicKeyToken=a7d26565bac4d604'.
        Dim pos = InStr(ErrorText, "You must add a reference to assembly")
        ' InStr is 1-based, so 0 means the phrase is absent and an empty name is returned.
        If pos = 0 Then
            Return ""
        End If

        ' The phrase is 36 characters long, so pos + 37 starts just past its trailing space; the
        ' first space-delimited token is the quoted name, e.g. 'Google.Protobuf, which loses its
        ' quote and comma below.
        Dim asmName As String = Split(Mid(ErrorText, pos + 37), " ")(0)

        asmName = Replace(asmName, "'", "")
        asmName = Replace(asmName, ",", "")

        If asmName.Length > 0 Then
            ' A bare name ends the sentence with a period, so 'Foo'. becomes Foo. and then Foo.
            If Right(asmName, 1) = "." Then
                asmName = Left(asmName, asmName.Length - 1)
            End If
        End If

        Return asmName
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0012"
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
