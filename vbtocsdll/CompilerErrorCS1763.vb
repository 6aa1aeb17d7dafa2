' Repairs C# error CS1763 on a parameter default. FixLine replaces the default expression with
' null in the returned line, then adds an assignment of the original expression as the first
' statement after the method's opening bracket. Every precondition that fails returns the base
' result unchanged.
Option Strict Off
Option Explicit On

Public NotInheritable Class CompilerErrorCS1763
    Inherits CSharpCompilerError


    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function FixLine() As String
        Dim LineBefore, LineAfter As String
        LineBefore = LineBeforeColumn()
        LineAfter = LineAfterColumn()
        Dim pos As Integer = InStr(LineAfter, "=")
        ' The "=" must come after at least one character, so the argument name is never empty.
        If pos < 2 Then Return MyBase.FixLine
        Dim Argument = Left(LineAfter, pos - 1).Trim
        Dim ArgumentSetting As String = Mid(LineAfter, pos + 1).Trim
        Dim exprLen As Integer = ModCSharpParsing.ExpressionLength(ArgumentSetting)
        If exprLen = 0 Then Return MyBase.FixLine
        Dim ExpressionText As String = Left(ArgumentSetting, exprLen)
        ' For example, with LineAfter "opts = new Options())" and ExpressionLength measuring "new
        ' Options()", the line becomes LineBefore & "opts = null)".
        Dim retval As String = LineBefore & Argument & " = null" & Mid(ArgumentSetting, exprLen + 1)
        Dim nextLine As TargetLine = Me.TargetLine
        If nextLine Is Nothing Then Return MyBase.FixLine
        nextLine = CType(nextLine.NextSignificantTargetLine, TargetLine)
        If nextLine Is Nothing Then Return MyBase.FixLine
        ' The next significant target line must be the opening bracket, so the inserted assignment
        ' becomes the body's first statement.
        If Not nextLine.IsStartingBracket Then Return MyBase.FixLine

        Dim NewTargetLine As New TargetLine(Argument & " = " & ExpressionText & ";", Me.TargetLine.LogicalLine)
        NewTargetLine.NextTargetLine = nextLine.NextTargetLine
        NewTargetLine.PreviousTargetLine = nextLine
        ' This relinking assumes the bracket line has a following target line.
        nextLine.NextTargetLine.PreviousTargetLine = NewTargetLine
        nextLine.NextTargetLine = NewTargetLine
        If Not VBFile Is Nothing Then VBFile.TargetLines.PackLines()
        Fixed = True
        Return retval

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1763"
    End Function

End Class
