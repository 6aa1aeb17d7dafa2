''' <summary>
''' Keyword token for the Boolean type, mapping it to the .NET Boolean for type checks and to the
''' target language's Boolean name for output.
''' </summary>
Public NotInheritable Class BooleanVariableTypeToken
    Inherits VBVariableTypeToken
    Public Sub New()
        Call MyBase.New()
    End Sub
    Public Overrides Function IsBooleanVariableTypeToken() As Boolean
        Return True
    End Function

#Region "Keywords & Symbols"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Boolean"
        End Get
    End Property
#End Region

    Public Overrides Function Type() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Boolean))
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A nullable declaration gets a question mark after TargetBooleanType, so it is emitted in
        ' the target's nullable form.
        If IsNullable Then
            Return TargetBooleanType & "?"
        Else
            Return TargetBooleanType
        End If
    End Function

End Class
