''' <summary>
''' Modifier token for ReadOnly. It emits C# "readonly" only when it sits on a variable declaration
''' line, and nothing on any other line, such as a property declaration.
''' </summary>
Public NotInheritable Class ReadOnlyToken
    Inherits ModifierToken

#Region "Methods"
    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsReadOnlyToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The decision depends on the kind of line that owns this token, not on the token itself.
        If Me.LogicalLine().IsVariableDeclarationLine() Then
            Return "readonly"
        Else
            Return ""
        End If
    End Function
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "ReadOnly"
        End Get
    End Property
#End Region
End Class
