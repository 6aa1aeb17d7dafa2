''' <summary>
''' Represents the CSng conversion keyword: its target type name is float, its external type comes
''' from the runtime type of a Single variable, and its target-language text is only the method name
''' System.Convert.ToSingle, without parentheses or argument, whatever qualifier is given.
''' </summary>
Public NotInheritable Class CSngToken
	Inherits BuiltInConversionFunctionToken
#Region "Public Properties"
	Public Overrides Function IsCSngToken() As Boolean
		Return True
	End Function
#End Region
#Region "Public Properties"
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CSng"
		End Get
	End Property
#End Region
#Region "Public Methods"
	Public Overrides Function TargetType() As String
		TargetType = "float"
	End Function

	Public Overrides Function ExternalType() As ExternalType
		Dim s As Single
		Return New ExternalType(s.GetType())
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "System.Convert.ToSingle"
	End Function
#End Region
End Class
