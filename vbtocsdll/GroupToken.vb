''' <summary>
''' The Group keyword that begins a Group By or Group Join clause.
''' </summary>
Public Class GroupToken
    Inherits LinqKeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Group"
        End Get
    End Property


    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Group writes no text of its own, so the keyword does not appear in the C# output.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' convert the group token when it Is the start of a collection initialization lambda expression
        'CollectionInitExpression c = new CollectionInitExpression { From i In arr1 group i by i };
        Return ""
    End Function

End Class
