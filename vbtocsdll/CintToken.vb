''' <summary>
''' Token for the CInt keyword that reports int as its target type and Int32 as its external type,
''' and translates to System.Convert.ToInt32.
''' </summary>
Public NotInheritable Class CintToken
    Inherits BuiltInConversionFunctionToken

    Public Overrides Function IsCIntToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "CInt"
        End Get
    End Property

    Public Overrides Function TargetType() As String
        Return "int"
    End Function

    Public Overrides Function ExternalType() As ExternalType
        Return New ExternalType(GetType(Int32))
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' The qualifier is ignored, and only the method name is returned, with no parentheses or
        ' argument.
        Return "System.Convert.ToInt32"
    End Function
End Class
