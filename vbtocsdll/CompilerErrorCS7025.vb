''' <summary>
''' Handles CS7025, an accessibility mismatch, by widening a declaration to public. It changes
''' either the first target line of the error's logical line, when it starts with private, or the
''' nearest earlier significant line that is not a directive, when that is a delegate declaration.
''' If neither applies, or there are no target lines, Nothing is returned.
''' </summary>
Public NotInheritable Class CompilerErrorCS7025
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        If LogicalLine IsNot Nothing AndAlso
                LogicalLine.TargetLines IsNot Nothing AndAlso
                LogicalLine.TargetLines.ContentsCount() > 0 Then
            Dim tl As TargetLine = LogicalLine.TargetLines.Contents(0)
            If tl.Text Like "private *" Then
                ' Mid from position 9 keeps the text after the modifier, so "private event X E;"
                ' becomes "public event X E;".
                tl.Text = "public " & Mid(tl.Text, Len("private ") + 1)
                Fixed = True
                Return MyBase.FixLine()
            End If
            Dim prevLine As TargetLine = tl.PreviousSignificantTargetLineNoCompilerDirectives
            ' A delegate line with no modifier simply gets public in front of it.
            If prevLine IsNot Nothing AndAlso prevLine.Text Like "delegate *" Then
                prevLine.Text = "public " & prevLine.Text
                Fixed = True
                Return MyBase.FixLine()
            End If
        End If
        Return Nothing
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS7025"
    End Function
End Class
