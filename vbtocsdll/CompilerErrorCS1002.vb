''' <summary>
''' Repairs a line reported as CS1002 by trying a fixed sequence of text rewrites and returning the
''' first that applies, setting Fixed when it makes a change. In order, it turns a bracketed part
''' before "]" into a call, drops a duplicate "()", collapses "=  =", reduces "()()", appends "()"
''' to ToString, inserts a ";" line before a lone "}", turns "()" into "[]", and otherwise inserts
''' ";" at the column. Most checks work on trimmed copies of the two halves, but the final insertion
''' rebuilds the line from the untrimmed text.
''' </summary>
Public NotInheritable Class CompilerErrorCS1002
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim after As String = LineAfterColumn.Trim()
        Dim before As String = LineBeforeColumn.Trim()

        ' When ";" is expected before a "]", the bracketed part is rewritten as a call, so "f[x]"
        ' becomes "f(x)".
        If ExpectedChar() = ";" AndAlso after.Length > 0 AndAlso Strings.Left(after, 1) = "]" Then
            ' The "]" is moved onto before so the bracket search can start from its last index;
            ' before "f[x" and after "]; y" become "f[x]" and "; y".
            before &= "]"
            If after.Length > 1 Then
                after = Mid(after, 2)
            Else
                after = ""
            End If
            ' The start index is zero-based, which is why the following Mid call adds 1 to
            ' leftBracket.
            Dim leftBracket As Integer = FindMatchingLeftBracket(before, before.Length - 1)
            If leftBracket <> -1 Then
                ' Mid assignment overwrites only one character here, since the new text is one
                ' character long.
                Mid(before, leftBracket + 1, Integer.MaxValue) = "("
                ' This overwrites the "]" appended above, so "f[x]" ends as "f(x)".
                Mid(before, before.Length, Integer.MaxValue) = ")"

                Fixed = True
                Return before & after
            Else
                ' Without a matching "[" nothing is changed.
                Fixed = False
                Return MyBase.FixLine()
            End If
        End If


        ' For example, before "x.Foo()" and after "()" return "x.Foo()", which drops the repeated
        ' call.
        If after = "()" AndAlso before Like "*()" Then
            Fixed = True
            Return before
        ElseIf ModCommon.SearchTargetLineFor(LineText, "=  =") > 0 Then
            Dim replacedLine As String = TargetLineReplace(LineText, "=  =", "=", 0)
            Fixed = True
            Return replacedLine
        End If

        If before Like "*()" Then
            ' Duplicate "()()" after a call is reduced to "()".
            If after Like "*()();*" OrElse InStr(after, "()() {") > 0 Then
                ' Two characters are cut from before, so before "a()" and after "()();" give "a
                ' ();".
                Dim fixedLine As String = Strings.Left(before, before.Length - 2) & " " & Replace(after, "()()", "()")
                Fixed = True
                Return fixedLine
            End If
        End If

        ' Any other text ending in "()" is left to the base class unchanged.
        If before Like "*()" Then
            Return MyBase.FixLine()
        ElseIf before Like "*.ToString" Then
            Fixed = True
            Return before & "()" & after
        ElseIf LineText.Trim = "}" Then
            ' A lone "}" line gets a new ";" line placed just before it. Both neighbours are
            ' relinked before PackLines runs.
            Dim semicolonTargetLine As New TargetLine(";", LogicalLine)
            semicolonTargetLine.PreviousTargetLine = TargetLine.PreviousTargetLine
            TargetLine.PreviousTargetLine.NextTargetLine = semicolonTargetLine
            TargetLine.PreviousTargetLine = semicolonTargetLine
            semicolonTargetLine.NextTargetLine = TargetLine

            VBFile.TargetLines.PackLines()
            Fixed = True
            Return MyBase.FixLine()
        ElseIf before Like "*(" AndAlso before.Length > 1 _
            AndAlso after Like ")*" AndAlso after.Length > 1 Then
            ' For example, before "new int(" and after ")x" give "new int[]x".
            Dim fixedLine As String = Strings.Left(before, before.Length - 1) & "[]" & Mid(after, 2)
            Fixed = True
            Return fixedLine
        ElseIf before <> "else" Then
            Fixed = True
            ' The untrimmed halves keep the spacing around the column, and text equal to "else"
            ' before the column never gets a ";".
            Return LineBeforeColumn() & ";" & LineAfterColumn()
        Else
            Return MyBase.FixLine
        End If
    End Function

    Private Function ExpectedChar() As String
        Return ErrorTextWord(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1002"
    End Function
End Class
