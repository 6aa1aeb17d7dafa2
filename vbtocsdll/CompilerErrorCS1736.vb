' Handles CS1736, an optional parameter whose default is a DateTime.Parse call, by defaulting it
' to default(DateTime) and moving the real value into the routine body. After the parameter text
' is rewritten, three target lines are spliced in after the opening brace that follows. They are a
' note, an if test against default(DateTime), and an assignment of the original expression. Then
' the file's target lines are packed.
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS1736
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim after As String = LineAfterColumn()
        Dim before As String = LineBeforeColumn()
        ' Only defaults written as DateTime.Parse are handled. Anything else clears Fixed and uses
        ' the base result.
        If after Like "DateTime.Parse*" Then
            Dim expression As String = ExpressionStartingAt(after)
            ' Example: for after = "DateTime.Parse(s))", the expression has length 17, Mid from 18
            ' gives ")", and fix ends "default(DateTime))".
            Dim fix As String = before & "default(DateTime)" & Mid(after, expression.Length + 1)

            ' The next significant target line must be the routine body's opening brace, because
            ' the new lines go directly after it.
            Dim t1line As TargetLine = TargetLine.NextSignificantTargetLine
            If t1line.LineClassification <> TargetLineType.STARTING_BRACKET Then
                ShouldntGetHere()
                Fixed = False
                Return MyBase.FixLine()
            Else
                Dim t2line = New TargetLine("// LorneRex Note: " & ParameterName() & " assigned to default value below, since optional parameter values must be static and C# doesn't support date literals.", t1line.LogicalLine)
                Dim t3line As New TargetLine("if (" & ParameterName() & " == default(DateTime))", t1line.LogicalLine)
                Dim t4line As New TargetLine(ParameterName() & " = " & expression & ";", t1line.LogicalLine)
                ' Links are set in both directions to keep the list consistent: t1line, t2line,
                ' t3line, t4line, then the line that used to follow t1line.
                t2line.PreviousTargetLine = t1line
                t2line.NextTargetLine = t3line
                t3line.PreviousTargetLine = t2line
                t3line.NextTargetLine = t4line
                t4line.PreviousTargetLine = t3line
                t4line.NextTargetLine = t1line.NextTargetLine
                t1line.NextTargetLine.PreviousTargetLine = t4line
                t1line.NextTargetLine = t2line
                VBFile.TargetLines.PackLines()
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Optional_Variable_Assignment_Moved)
                Fixed = True
                FixMethod = ModFixMethod.FixMethod.CS1736_DateConstant
                Return fix
            End If
        End If
        Fixed = False
        Return MyBase.FixLine()
    End Function


    Private Function ParameterName() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1736"
    End Function
End Class
