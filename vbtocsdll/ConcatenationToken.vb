''' <summary>
''' Models the &amp; string-concatenation operator, which is written as &amp; in VB and as + in C#,
''' and which flags itself as a string operator and a concatenation token.
''' </summary>
Public NotInheritable Class ConcatenationToken
    Inherits OperatorToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection,
                   logicalLineIndex As Integer,
                   inAttribute As Boolean,
                   pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute, pos)
    End Sub

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns True, so a line break before &amp; counts as an implicit line continuation.
    ''' </summary>
    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return True
    End Function

    Public Overrides Function IsConcatenationToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsStringOperator() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "&"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "+"
    End Function
    ''' <summary>
    ''' Precedence 7 is the value this operator reports for precedence comparisons; its rank depends
    ''' on the values that the other operators return.
    ''' </summary>
    Public Overrides Function OperatorPrecedence() As Integer
        Return 7
    End Function
End Class
