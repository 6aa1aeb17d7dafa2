''' <summary>
''' Represents the CShort conversion keyword: its target type name is short, its external type comes
''' from the runtime type of a Short variable, and its target-language text is only the method name
''' System.Convert.ToInt16, without parentheses or argument, whatever qualifier is given.
''' </summary>
Public NotInheritable Class CShortToken
	Inherits BuiltInConversionFunctionToken
#Region "Public Properties"
	Public Overrides Function IsCShortToken() As Boolean
		Return True
	End Function
#End Region
#Region "Public Properties"
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CShort"
		End Get
	End Property
#End Region
#Region "Public Methods"
	Public Overrides Function TargetType() As String
		TargetType = "short"
	End Function

	Public Overrides Function ExternalType() As ExternalType
		Dim s As Short
		Return New ExternalType(s.GetType())
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "System.Convert.ToInt16"
	End Function
#End Region
End Class
