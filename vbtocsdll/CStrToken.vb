''' <summary>
''' Represents the CStr conversion keyword: its target type name is string, and its target-language
''' text is only the method name System.Convert.ToString. ExternalType starts the variable as an
''' empty string so that GetType has an instance to run on, since calling it on Nothing would throw.
''' </summary>
Public NotInheritable Class CStrToken
	Inherits BuiltInConversionFunctionToken
#Region "Public Properties"
	Public Overrides Function IsCStrToken() As Boolean
		Return True
	End Function
#End Region
#Region "Public Properties"
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CStr"
		End Get
	End Property
#End Region
#Region "Public Methods"
	Public Overrides Function TargetType() As String
		TargetType = "string"
	End Function

	Public Overrides Function ExternalType() As ExternalType
		Dim s As String = ""
		Return New ExternalType(s.GetType())
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "System.Convert.ToString"
	End Function
#End Region
End Class
