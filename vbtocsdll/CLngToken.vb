''' <summary>
''' Token for the CLng conversion function, typed as C# long and written out as a call to
''' System.Convert.ToInt64.
''' </summary>
Public NotInheritable Class CLngToken
Inherits BuiltInConversionFunctionToken

    Public Overrides Function IsCLngToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CLng"
        End Get
    End Property

    Public Overrides Function TargetType() As String
        Return "long"
    End Function

    Public Overrides Function ExternalType() As ExternalType
        ' The type comes from an unassigned Long local, whose GetType is System.Int64.
        Dim cn As Long
        Return New ExternalType(cn.GetType)
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToInt64"
    End Function

End Class
