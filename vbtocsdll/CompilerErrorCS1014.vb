''' <summary>
''' Inserts a new target line holding "}" directly before the current target line. It relinks both
''' neighbours in the previous/next chain so the list stays consistent. ForceFix always returns
''' True. The returned text comes from the base FixLine, which runs after the brace line is linked
''' in.
''' </summary>
Public NotInheritable Class CompilerErrorCS1014
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Fixed = True
        Dim tl As TargetLine = TargetLine
        Dim braceLine As TargetLine = New TargetLine("}", LogicalLine)
        braceLine.NextTargetLine = tl
        braceLine.PreviousTargetLine = tl.PreviousTargetLine
        tl.PreviousTargetLine.NextTargetLine = braceLine
        tl.PreviousTargetLine = braceLine

        Fixed = True

        Return MyBase.FixLine()
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1014"
    End Function
End Class
