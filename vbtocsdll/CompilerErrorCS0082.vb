''' <summary>
''' Handles C# error CS0082 by commenting out a whole member. It starts from the error's logical
''' line: that line is used if it is a named aggregate line, or its containing property line if it
''' is a property Get line. Then the target lines of each logical line, from there through the
''' aggregate's closing line, are commented out. If either lookup or the closing line is Nothing,
''' the base FixLine result is returned.
''' </summary>
Public NotInheritable Class CompilerErrorCS0082
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        Dim logLine As LogicalLine = Me.LogicalLine()
        If logLine Is Nothing Then
            Return MyBase.FixLine()
        End If
        Dim aggregateLine As NamedAggregrateLogicalLine = Nothing
        If logLine.IsNamedAggregateLogicalLine() Then
            aggregateLine = logLine
        ElseIf logLine.IsPropertyGetLine() Then
            aggregateLine = logLine.ContainingPropertyLine()
        End If
        If aggregateLine Is Nothing Then
            Return MyBase.FixLine()
        End If
        Dim closingLine As AggregateClosureLine = aggregateLine.ClosingLine()
        If closingLine Is Nothing Then
            Return MyBase.FixLine()
        End If
        logLine = aggregateLine
        ' The walk ends when it reaches the closing line, compared by reference, or when
        ' NextLogicalLine yields Nothing.
        Do While logLine IsNot Nothing
            logLine.TargetLines.CommentOutLines()
            If logLine Is closingLine Then
                Exit Do
            End If
            logLine = logLine.NextLogicalLine
        Loop
        Fixed = True
        ' The error's own line is returned commented as well, matching the block just commented
        ' out.
        Return "// " & LineText()
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0082"
    End Function
End Class
