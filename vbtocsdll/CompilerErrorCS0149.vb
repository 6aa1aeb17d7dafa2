' Turns call syntax that C# reads as a non-method into indexing or drops extra "()". The rewrites
' are tried in order, and the first that applies is returned.
Imports System.CodeDom.Compiler

Imports System.Text.RegularExpressions

Public NotInheritable Class CompilerErrorCS0149
	Inherits CSharpCompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim lbc, lac As String
		Dim p1 As Integer
		Dim p2 As Integer
		Dim r As Regex
		Dim m As Match

		lbc = LineBeforeColumn()
		lac = LineAfterColumn()

		' Uses the last ")(". For "f(1)(2);", p1 is 4, the match is at 6 and the result is
		' "f(1)[2];".
		p1 = SearchTargetLineBackwordsFor(lac, ")(")
		If p1 > 0 Then
			p2 = FindMatchingRightParen(lac, p1)
			If p2 <> -1 Then
				lbc = lbc & Left(lac, p1) & "["
				lbc = lbc & Mid(lac, p1 + 2, p2 - p1 - 1) & "]"
				lbc = lbc & Mid(lac, p2 + 2)
				FixMethod = ModFixMethod.FixMethod.CS0149_EndingParensToBrackets
				Fixed = True
				Return lbc
			End If
		End If

		p1 = ModMain.SearchTargetLineFor(lac, ")()", 1)
		If p1 > 0 Then
			' Only acts when ")()" occurs exactly once, so a second extra pair is left alone.
			If ModMain.SearchTargetLineFor(lac, ")()", p1 + 1) = 0 Then
				' remove extra ()
				' for example cast(a,b).x()() -> cast(a,b).x()
				lbc = lbc & Left(lac, p1) & Mid(lac, p1 + 3)
				Fixed = True
				Return lbc
			End If
		End If

		r = New Regex("^[a-zA-Z_]{1}[a-zA-Z0-9_\(\)\.]+[\(\)]{1}")
		' A copy with the trailing "()" removed is only offered through AddAvailableLine, not
		' returned.
		If r.IsMatch(lac) Then
			m = r.Match(lac)
			If Mid(lac, m.Length - 1, 2) = "()" Then
				lbc = lbc & Left(lac, m.Length - 2) & Right(lac, lac.Length - m.Length)
				AddAvailableLine(lbc)
			End If
		End If
		' "new T()()" becomes "new T()", and below that, "new T[5]()" becomes "new T[5]".
		If lac Like "new *()()*" Then
			lac = TargetLineReplace(lac, "()()", "()", 0)
			lbc = lbc & lac
			FixMethod = ModFixMethod.FixMethod.CS0149_Fix1
			Fixed = True
			Return lbc
		End If
		If lac Like "new *" Then
			Dim x = TargetLineReplace(lac, "]()", "]", 1)
			If x <> lac Then
				lbc = lbc & x
				FixMethod = ModFixMethod.FixMethod.CS0149_Fix2
				Fixed = True
				Return lbc
			End If

		End If

		p1 = IdentifierLength(lac)
		If p1 = 0 Then
			' When lac starts with a parenthesised expression, the argument list that follows
			' becomes brackets: "((object[])x)(0)" gives "((object[])x)[0]". A member access
			' ending in ")" is skipped first.
			If Left(lac, 1) = "(" Then
				p2 = FindMatchingRightParen(lac, 0)
				If p2 > 1 Then

					If Mid(lac, p2 + 2, 1) = "." Then

						Dim el = ExpressionLength(Mid(lac, p2 + 3))
						If Right(Mid(lac, p2 + 3, el), 1) = ")" Then
							p2 += 1 + el
						End If

					End If
					If Mid(lac, p2 + 2, 1) = "(" Then
						Dim p3 = FindMatchingRightParen(lac, p2 + 1)
						If p3 > p2 + 1 Then
							Mid(lac, p2 + 2, 1) = "["
							Mid(lac, p3 + 1, 1) = "]"
							lbc = lbc & lac
							FixMethod = ModFixMethod.FixMethod.CS0149_Fix3
							Fixed = True
							Return lbc
						End If
					End If
				End If
			End If
		End If
		' With Roslyn, the first "(" pair in lac becomes brackets: "arr(i);" gives "arr[i];".
		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater() AndAlso ApplicationSettings.UseRoslyn Then
			p1 = ModCommon.SearchTargetLineFor(LineAfterColumn(), "(")
			If p1 > 0 Then
				Dim p3 = FindMatchingRightParen(lac, p1 - 1)
				If p3 > 0 Then
					Dim newLine = LineBeforeColumn() & Left(LineAfterColumn(), p1 - 1) & "[" & Mid(LineAfterColumn(), p1 + 1, p3 - p1) & "]" & Mid(LineAfterColumn(), p3 + 2)
					Fixed = True
					Return newLine
				End If
			End If
		End If

		' An indexed array initializer: "new int[] {1,2}(0)" becomes "new int[] {1,2}[0]".
		If lac Like "new *[] {*}(*" Then
			Dim p3 = ModCommon.SearchTargetLineFor(lac, "}")
			If lac(p3) = "(" Then
				Dim p4 = FindMatchingRightParen(lac, p3)
				If p4 > p3 Then
					Mid(lac, p3 + 1, 1) = "["
					Mid(lac, p4 + 1, 1) = "]"
					lbc = lbc & lac
					Fixed = True
					Return lbc
				End If
			End If
		End If

		Return MyBase.FixLine()

	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0149"
	End Function

End Class
