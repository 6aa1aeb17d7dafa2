''' <summary>
''' Represents the Static modifier keyword and picks its C# spelling from context: static inside a
''' module or a Shared routine, otherwise private.
''' </summary>
Public NotInheritable Class StaticToken
    Inherits ModifierToken
    Public Overrides Function IsStaticToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Static"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        If LogicalLine.ContainingModuleLine IsNot Nothing Then
            Return "static"
        End If
        ' Outside a module, ContainingRoutineLine must be set, since its Modifiers are read
        ' directly.
        If LogicalLine.ContainingRoutineLine.Modifiers.IsShared
            Return "static"
        End If
        Return "private"
    End Function
End Class
