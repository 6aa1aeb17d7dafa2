''' <summary>
''' Short-circuit And keyword token: it counts as logical rather than bitwise, is always converted
''' to &amp;&amp;, and has operator precedence 11.
''' </summary>
Public NotInheritable Class AndAlsoToken
    Inherits LogicalToken

    Public Sub New()
    End Sub ' New

    Public Overrides Function IsAndAlsoToken() As Boolean
        Return True
    End Function ' IsAndAlsoToken

    Public Overrides Function IsBitwiseOperator() As Boolean
        Return False
    End Function ' IsBitwiseOperator

    Public Overrides Function IsLogicalOperator() As Boolean
        Return True
    End Function ' IsLogicalOperator

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AndAlso"
        End Get
    End Property


    ''' <summary>
    ''' Always &amp;&amp; regardless of ApplicationSettings, unlike AndToken, whose output depends
    ''' on context and settings.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "&&"
    End Function ' ToTargetLanguage

    Public Overrides Function OperatorPrecedence() As Integer
        Return 11
    End Function ' OperatorPrecedence

End Class
