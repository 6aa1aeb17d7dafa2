''' <summary>
''' Handles CS1758, a conflict between two referenced assemblies, by removing one of them from the
''' project's references and reconverting the project. The two names are the second and third quoted
''' strings in the error text. The first one whose removal succeeds is added to ReferencesToExclude.
''' Then a recompile is forced and the compiler parameters are reset.
''' </summary>
Public Class CompilerErrorCS1758
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim assembly1 As String = ""
        Dim assembly2 As String = ""
        GetAssemblyNames(assembly1, assembly2)
        If Project IsNot Nothing Then
            Dim assembly As String = ""
            ' The second name is tried only when removing the first fails.
            If Project.References.RemoveAssembly(assembly1) = True Then
                assembly = assembly1
            ElseIf Project.References.RemoveAssembly(assembly2) Then
                assembly = assembly2
            End If

            If assembly <> "" Then
                Dim terms() As String = Split(assembly, "\")
                ' Keeps only the file name, upper-cased and without .DLL, so "lib\Foo.dll" is
                ' excluded as "FOO".
                Dim newAssembly As String = Replace(terms(UBound(terms)).ToUpper(), ".DLL", "")
                Project.ReferencesToExclude.Add(newAssembly)
                Fixed = True
                TargetLanguageCompiler.ForceRecompile = True
                Project.Compiler.CompilerParameters = Nothing
                Project.ConvertProjectFile()
            End If
        End If
        ' The base FixLine result is returned whether or not a reference was removed.
        FixLine = MyBase.FixLine()
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Splitting "a 'X' b 'Y' c 'Z'" on apostrophes puts Y at index 3 and Z at index 5. With fewer
    ''' quoted strings, the index throws, the exception goes to HandleException, and any name not
    ''' yet assigned stays empty.
    ''' </summary>
    Private Sub GetAssemblyNames(ByRef assembly1 As String, ByRef assembly2 As String)
        Try
            Dim terms() As String = Split(ErrorText, "'")
            assembly1 = terms(3)
            assembly2 = terms(5)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "CS1758"
    End Function
End Class
