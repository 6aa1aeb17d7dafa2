''' <summary>
''' Rewrites a CS1513 error on a line inside a routine whose next significant line starts with
''' "public ". The modifier is removed from that next line, and the error is marked fixed with
''' ShouldForceFix set before the base FixLine result is returned. In every other case the base
''' result is returned unchanged.
''' </summary>
Public NotInheritable Class CompilerErrorCS1513
	Inherits CSharpCompilerError

#Region "Fix"
	Private ShouldForceFix As Boolean = False

	Public Sub New()
	End Sub
	Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		Dim ThisTargetLine As TargetLine
		Dim result As String

		ThisTargetLine = TargetLine
		Dim nextTargetLine As BasicTargetLine = TargetLine.NextSignificantTargetLine()

		If (nextTargetLine IsNot Nothing) AndAlso
		 nextTargetLine.Text.Trim() Like "public *" AndAlso
		 (ThisTargetLine.LogicalLine IsNot Nothing) AndAlso
		 ThisTargetLine.LogicalLine.ContainingRoutineLine() IsNot Nothing Then
			' "public " is seven characters, so Mid from 8 of the trimmed text drops the modifier
			' and the indentation.
			nextTargetLine.Text = Mid(nextTargetLine.Text.Trim(), 8)
			Fixed = True
			ShouldForceFix = True
			result = MyBase.FixLine
		Else
			result = MyBase.FixLine
		End If

		Return result
	End Function

	Protected Overrides Function ForceFix() As Boolean
		ForceFix = ShouldForceFix
	End Function
#End Region 'Fix
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS1513"
	End Function

End Class
