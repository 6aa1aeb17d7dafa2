' Marks a C# compiler error that has no more specific handling: it reports itself as the default
' error, uses the fixed error number text CSXXXX, is never ignored and points to no logical line.
Imports System.CodeDom.Compiler

Public Class CSharpDefaultCompilerError
	Inherits CSharpCompilerError

#Region "Constructors"
#End Region
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

#Region "Public Methods"
	Public Overrides Function IsDefaultCompilerError() As Boolean
		Return True
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CSXXXX"
	End Function

	Public Overrides Function ShouldIgnore() As Boolean
		Return False
	End Function

	Public Overrides Function LogicalLine() As LogicalLine
		Return Nothing
	End Function
#End Region
End Class
