''' <summary>
''' Token for the CObj conversion function, typed as C# object with System.Object as its external
''' type.
''' </summary>
Public NotInheritable Class CObjToken
Inherits BuiltInConversionFunctionToken

    Public Overrides Function IsCObjToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CObj"
        End Get
    End Property

    Public Overrides Function TargetType() As String
        Return "object"
    End Function

    Public Overrides Function ExternalType() As ExternalType
        Return New ExternalType(GetType(Object))
    End Function

    ''' <summary>
    ''' The function name produces no text, since C# converts any value to object implicitly.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
