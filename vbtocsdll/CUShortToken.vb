''' <summary>
''' CUShort maps to C# ushort. Convert.ToUInt16 throws OverflowException for values outside 0 to
''' 65535.
''' </summary>
Public NotInheritable Class CUShortToken
    Inherits BuiltInConversionFunctionToken

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CUShort"
        End Get
    End Property

    Public Overrides Function TargetType() As String
        Return "ushort"
    End Function

    Public Overrides Function ExternalType() As ExternalType
        ' An unassigned UShort holds 0, so GetType on it gives System.UInt16 for ExternalType to
        ' wrap.
        Dim x As UShort
        Return New ExternalType(x.GetType)
    End Function

    ''' <summary>
    ''' The qualifier is ignored, and the result is always the fully qualified name of the
    ''' conversion method.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToUInt16"
    End Function

End Class
