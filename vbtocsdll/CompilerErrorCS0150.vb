' Replaces System.Convert.ToInt32(true) with 1 and System.Convert.ToInt32(false) with 0 where a
' constant is required. The match ignores case. Fixed is set only when such a replacement happens.
' A line ending in "{ };" is first reduced to end in ";".
Imports System.CodeDom.Compiler


Public NotInheritable Class CompilerErrorCS0150
	Inherits CSharpCompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim lbc, lac, expression, constant As String

		If LineText().TrimEnd Like "*{ };" Then
			' Addressof event hanmdlers converted wron in the DP.
			Fixed = True
			' Four characters, "{ };", are dropped and ";" is appended.
			Return Left(LineText().TrimEnd, LineText().TrimEnd.Length - 4) & ";"
		End If

		lbc = LineBeforeColumn()
		lac = LineAfterColumn()

		expression = Left(lac, ExpressionLength(lac))
		Select Case expression.ToUpper()
			Case "SYSTEM.CONVERT.TOINT32(TRUE)"
				constant = "1"
			Case "SYSTEM.CONVERT.TOINT32(FALSE)"
				constant = "0"
			Case Else
				constant = expression
		End Select

		lbc = lbc & constant
		lbc = lbc & Right(lac, lac.Length - expression.Length)

		If constant <> expression Then
			Fixed = True
		End If
		Return lbc

	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0150"
	End Function

End Class
