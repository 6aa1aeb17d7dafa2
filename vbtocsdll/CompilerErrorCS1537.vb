Public NotInheritable Class CompilerErrorCS1537
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' A repeated using alias is removed by returning empty text for its line; the earlier
    ''' alias is kept.
    ''' </summary>
    Public Overrides Function FixLine() As String

        ' converted line:
        ' using Graphics = null;
        ' error:
        '  (741,11): error CS1537: The using alias 'Graphics' appeared previously in this namespace

        Fixed = True
        Return ""
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1537"
    End Function

End Class
