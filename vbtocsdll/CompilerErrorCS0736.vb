''' <summary>
''' Handles CS0736, a static member used to implement an interface member, by removing static from
''' the C# text of the matching routine. The member name comes from the error text. The error's
''' logical line must be a class line, whose routines are searched for one with that converted name
''' and an Implements clause.
''' </summary>
Public Class CompilerErrorCS0736
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim name As String = MemberName()
        If LogicalLine IsNot Nothing AndAlso LogicalLine.IsClassLine Then
            Dim cl As ClassLine = LogicalLine
            For Each ral As RoutineLineAbstract In cl.AllRoutineLineAbstractLines.Contents
                ' The name is compared after conversion with an empty qualifier, so it matches the
                ' C# spelling quoted in the error text.
                If ral.Name.ToTargetLanguage("") = name AndAlso ral.Implements IsNot Nothing Then
                    For Each t As TargetLine In ral.TargetLines.Contents
                        ' The spaced pattern matches static only between other words, so a line
                        ' that starts with static is not changed.
                        If t.Text Like "* static *" Then
                            t.Text = Replace(t.Text, " static ", " ")
                        End If
                    Next
                    ' Only the first matching routine is changed, since the method returns right
                    ' after it.
                    Fixed = True
                    Return MyBase.FixLine()
                End If
            Next
        End If
        Return MyBase.FixLine()
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Takes the last quoted segment, then its last dotted part, cut at the first parenthesis. For
    ''' text ending "'N.C.M(int)'.", the split gives "N.C.M(int)" and then M.
    ''' </summary>
    Private Function MemberName() As String
        Dim terms() As String = Split(ErrorText, "'")
        Dim subterms() As String = Split(terms(UBound(terms) - 1), ".")
        MemberName = Split(subterms(UBound(subterms)), "(")(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0736"
    End Function
End Class
