''' <summary>
''' Handles CS1643 entirely through the base repair: ForceFix returns True and FixLine hands back
''' the base result unchanged.
''' </summary>
Public NotInheritable Class CompilerErrorCS1643
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Overrides Function FixLine() As String
        Dim r As String = MyBase.FixLine()
        Return r
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1643"
    End Function

End Class
