''' <summary>
''' Maps the Visual Basic CUInt conversion to C#, with uint as the target type and
''' System.Convert.ToUInt32 as the call emitted whatever qualifier is passed.
''' </summary>
Public NotInheritable Class CUIntToken
    Inherits BuiltInConversionFunctionToken

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CUInt"
        End Get
    End Property

    Public Overrides Function TargetType() As String
        Return "uint"
    End Function

    Public Overrides Function ExternalType() As ExternalType
        ' A default UInteger local supplies the runtime type without needing a value.
        Dim x As UInteger
        Return New ExternalType(x.GetType)
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToUInt32"
    End Function

End Class
