''' <summary>
''' And keyword token that allows a line break after it and is converted to either &amp; or
''' &amp;&amp; depending on context and settings.
''' </summary>
Public NotInheritable Class AndToken
    Inherits LogicalToken

    Public Sub New()
    End Sub ' New

    ''' <summary>
    ''' A line that ends in And continues onto the next line without an underscore.
    ''' </summary>
    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function ' HasImplicitLineContinuationAfter

    Public Overrides Function IsAndToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "And"
        End Get
    End Property


    ''' <summary>
    ''' Returns &amp; inside an operator declaration line or when the And is used bitwise. Otherwise
    ''' it returns &amp;&amp; if ConvertToShortCircuitBoolean is set and &amp; if not; for example,
    ''' a non-bitwise x And y becomes x &amp;&amp; y only with that setting on.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.LogicalLine().IsOperatorLine() Then
            Return "&"
        ElseIf IsBitwiseOperator() Then
            Return "&"
        ElseIf ApplicationSettings.ConvertToShortCircuitBoolean Then
            Return "&&"
        Else
            Return "&"
        End If
    End Function ' ToTargetLanguage

    Public Overrides Function OperatorPrecedence() As Integer
        Return 11
    End Function

End Class
