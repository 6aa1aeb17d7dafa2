''' <summary>
''' Maps the Visual Basic CULng conversion to C#, with ulong as the target type and
''' System.Convert.ToUInt64 as the emitted call.
''' </summary>
Public Class CULngToken
    Inherits BuiltInConversionFunctionToken

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reports True here, so any caller that tests IsCLngToken also matches CULng.
    ''' </summary>
    Public Overrides Function IsCLngToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CULng"
        End Get
    End Property

    Public Overrides Function TargetType() As String
        Return "ulong"
    End Function

    Public Overrides Function ExternalType() As ExternalType
        Dim x As ULong
        Return New ExternalType(x.GetType)
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToUInt64"
    End Function

End Class
