''' <summary>
''' Handles CS7007, a using static directive naming something that is not a type, by replacing
''' "using static" with "using" in the line through TargetLineReplace.
''' </summary>
Public NotInheritable Class CompilerErrorCS7007
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim fix As String = TargetLineReplace(LineText(), "using static", "using", 0)
        Fixed = True
        Return fix
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS7007"
    End Function
End Class
