''' <summary>
''' Short used as a variable type: its Type is the external type for System.Int16. It converts to
''' short, or to short? when the token is nullable in a VS2008-or-later project.
''' </summary>
Public NotInheritable Class ShortVariableTypeToken
    Inherits VBVariableTypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsShortVariableTypeToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short"
        End Get
    End Property

    Public Overrides Function Type() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Short))
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso IsNullable Then
            Return "short?"
        Else
            Return "short"
        End If
    End Function
    
End Class
