''' <summary>
''' The VB Integer type keyword, typed as Int32 and written as int in C#.
''' </summary>
Public NotInheritable Class IntegerVariableTypeToken
    Inherits VBVariableTypeToken

    Public Overrides Function IsIntegerVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Integer"
        End Get
    End Property

    Public Overrides Function Type() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Integer))
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' A nullable declaration becomes int? only when a current project exists and its
        ' IsVS2008OrGreater check holds. Otherwise it stays plain int.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso IsNullable Then
            Return "int?"
        Else
            Return "int"
        End If
    End Function
End Class
