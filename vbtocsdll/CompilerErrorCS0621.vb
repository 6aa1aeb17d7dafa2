''' <summary>
''' Handles CS0621 by putting public in front of a line that does not already begin with "public ".
''' Otherwise it clears Fixed and returns the base result.
''' </summary>
Public Class CompilerErrorCS0621
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        If LineText() Like "public *" = False Then
            Dim s As String = "public " & LineText()
            Fixed = True
            Return s
        End If
        ' Fixed is cleared explicitly, so an already-public line is reported as not handled here.
        Fixed = False
        Return MyBase.FixLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0621"
    End Function
End Class
