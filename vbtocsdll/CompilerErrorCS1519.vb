''' <summary>
''' Repairs CS1519 lines according to the token that ErrorTextWord(2) picks from the error text. An
''' "if" goes straight to the base FixLine, while an "else" that follows a closing-bracket line
''' first blanks that previous target line and marks the error fixed.
''' </summary>
Public Class CompilerErrorCS1519
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1519"
    End Function

    Public Overrides Function FixLine() As String
        If Token() = "if" Then
            Return MyBase.FixLine()
        ElseIf Token() = "else" AndAlso TargetLine.PreviousTargetLine.IsEndingBracket() Then
            TargetLine.PreviousTargetLine.Text = ""
            Fixed = True
            Return MyBase.FixLine()
        ElseIf LineAfterColumn() Like "() *()();" Then
            Dim fixedLine As String

            ' Drops the leading "()" and the last "()" of the call: before "x = " and after "()
            ' Bar()();" give "x =  Bar();".
            fixedLine = LineBeforeColumn() & Mid(LineAfterColumn(), 3)
            fixedLine = Left(fixedLine, fixedLine.Length - 3) & ";"

            Fixed = True
            Return fixedLine
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Private Function Token() As String
        Return ErrorTextWord(2)
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
End Class
