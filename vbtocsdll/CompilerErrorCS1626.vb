Public Class CompilerErrorCS1626
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        ' The yield line is commented out, not rewritten, and the reason is appended on the same
        ' line for manual follow-up.
        Dim s As String = "//" & LineText() & " LorneRex Note: In C#, the yield statement cannot be inside a try block with a catch clause"
        Fixed = True
        FixMethod = ModFixMethod.FixMethod.CS1626_Yield_In_Try_Block
        Return s
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS1626"
    End Function
End Class
