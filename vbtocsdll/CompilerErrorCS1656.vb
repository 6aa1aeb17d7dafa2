''' <summary>
''' Repairs CS1656 by commenting out a line that assigns to a foreach iteration variable and
''' attaching a conversion note. When the message itself names the foreach iteration variable, the
''' line is commented out at once. Otherwise the line must pass a chain of checks: an assignment
''' whose left side ends in an identifier whose definition is a variable declared on a foreach line.
''' Any failed check goes to the base repair.
''' </summary>
Public NotInheritable Class CompilerErrorCS1656
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim t As String = LineAfterColumn()
        Dim c As String = LineBeforeColumn()

        If InStr(ErrorText(), "'foreach iteration variable'") <= 0 Then
            ' See what type of line we are on
            If Not Project Is Nothing AndAlso Project.IsVS2008OrGreater AndAlso c.Trim Like "* by" Then
                Dim i As Integer = SearchTargetLineFor(t, "=")
                If i > 0 Then
                    Dim r As String = c.Trim & " " & Mid$(t, i + 1).Trim
                    Fixed = True
                    Return r
                End If
            End If

            ' Without a logical line the assignment cannot be checked, so the base repair runs.
            Dim ll As LogicalLine = LogicalLine()

            If ll Is Nothing Then
                Return MyBase.FixLine()
            End If

            Dim als As AssignmentLine = Nothing

            If ll.IsAssignmentLine Then
                als = DirectCast(ll, AssignmentLine)
            End If

            If als Is Nothing Then
                Return MyBase.FixLine()
            End If

            ' Only the last logical token of the left side counts, so in "a.b = 1" it is b's
            ' definition that must come from a foreach line.
            Dim lastLToken As Token = als.LeftSideTokens.LastLogicalToken

            If lastLToken Is Nothing Then
                Return MyBase.FixLine()
            End If

            Dim irltoken As IdentifierReferenceToken = Nothing

            If lastLToken.IsIdentifierReferenceToken Then
                irltoken = DirectCast(lastLToken, IdentifierReferenceToken)
            End If

            If irltoken Is Nothing Then
                Return MyBase.FixLine()
            End If

            If irltoken.Definition Is Nothing Then
                Return MyBase.FixLine()
            End If

            If Not irltoken.Definition.IsVariableNameToken Then
                Return MyBase.FixLine()
            End If

            Dim vnt As VariableNameToken = DirectCast(irltoken.Definition, VariableNameToken)

            ' The variable must be declared on the foreach line itself; any other declaration
            ' falls back to the base repair.
            If Not vnt.LogicalLine.IsForEachLine Then
                Return MyBase.FixLine()
            End If
        End If

        ' Keeps the whole original text after // and appends the warning.
        Dim line As String = "// " & LineText() & " LorneRex Warning: A foreach variable can't be assigned to in C#."
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Foreach_assignment_commented_out)
        Return line
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1656"
    End Function

End Class
