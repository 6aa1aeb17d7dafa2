''' <summary>
''' Rewrites a line that fails with CS1510. When the last fix recorded on the same target line is
''' for a CS1503 error, the identifier at the column is copied into a new local of that error's
''' FromType, declared on a line inserted before the target line, and the local is passed instead.
''' Otherwise a trailing "ref " before the column is removed, or the base FixLine result is used.
''' </summary>
Public NotInheritable Class CompilerErrorCS1510
	Inherits CSharpCompilerError

#Region "Fix"

	Public Sub New()

	End Sub

	Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)

	End Sub


    Public Overrides Function FixLine() As String

        Dim lac As String
        Dim lbc As String
        Dim result As String
        Dim ErrorFrag As String

        lac = LineAfterColumn()
        lbc = LineBeforeColumn()

        ErrorFrag = IdentifierStartingAt(lac)
        ' Fixes.Last is the most recent fix on this line; FromType from the earlier CS1503 is the
        ' type given to the new local.
        Dim firstFix As CompilerErrorFix = DirectCast(TargetLine.Fixes.Last, CompilerErrorFix)
        If (firstFix IsNot Nothing) AndAlso firstFix.CompilerError.CompilerError.ErrorNumber = "CS1503" Then
            Dim firstCE = DirectCast(firstFix.CompilerError, CompilerErrorCS1503)

            ' E.g. FromType "int" and identifier "five" give the line "int int_literal_five =
            ' five;", and the argument becomes int_literal_five.
            Dim qualifier = firstCE.FromType & "_literal_" & ErrorFrag
            Dim temporary = firstCE.FromType & " " & qualifier & " = " & ErrorFrag & ";"
            Dim tempVL = New TargetLine(temporary, TargetLine.LogicalLine)

            tempVL.NextTargetLine = TargetLine
            tempVL.PreviousTargetLine = TargetLine.PreviousTargetLine
            TargetLine.PreviousTargetLine.NextTargetLine = tempVL
            TargetLine.PreviousTargetLine = tempVL
            VBFile.TargetLines.PackLines()

            result = lbc & qualifier & Right(lac, lac.Length - ErrorFrag.Length)
            Fixed = True

            Return result
        ElseIf lbc Like "* ref " Then
            'Console.Write(True, ref a)

            result = Left(lbc, lbc.Length - 5) & lac

            ' Left(lbc, Length - 5) dropped " ref " with its leading space, e.g.
            ' "Console.Write(True, ref " and "a)" give "Console.Write(True,a)".
            Fixed = True
            Return result
        Else
            Return MyBase.FixLine()

        End If

    End Function

#End Region 'Fix

#Region "Parse"

	''' <summary>
	''' Counts characters up to the first comma outside parentheses or the ")" closing an enclosing
	''' call, e.g. "a(b,c), d" gives 6 and "x)" gives 1; the counter counts every character, not
	''' only parentheses.
	''' </summary>
	Private Function ArgLength(s As String) As Integer
		Dim ArgC As Integer
		Dim i As Integer
		Dim NumberOfClosingParens As Integer

		'Return the length of the argument in string s
		'Do not measure text in pairs of parens
		'Find first comma outside of parens
		'Return it if you can find it
		'Otherwise return length of string

		NumberOfClosingParens = 0
		ArgC = 0
		For i = 0 To s.Length - 1
			Select Case s.Chars(i)
				Case "("
					ArgC = ArgC + 1
					NumberOfClosingParens = NumberOfClosingParens + 1
				Case ")"
					ArgC = ArgC - 1
					If ArgC = -1 Then
						Return NumberOfClosingParens
					End If
					NumberOfClosingParens = NumberOfClosingParens + 1
				Case ","
					If ArgC = 0 Then
						Return NumberOfClosingParens
					End If
					NumberOfClosingParens = NumberOfClosingParens + 1
				Case Else
					NumberOfClosingParens = NumberOfClosingParens + 1
			End Select
		Next i

		Return NumberOfClosingParens
	End Function

	Private Function ArgumentNumber() As Integer
		Return CInt(ErrorTextWord(1))
	End Function

	Private Function FromType() As String

		Return ErrorTextWord(5)

	End Function

	Private Function ToType() As String
		Return ErrorTextWord(7)
	End Function

#End Region 'Parse

	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS1510"
	End Function

End Class
