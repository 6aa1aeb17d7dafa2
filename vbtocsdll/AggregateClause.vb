''' <summary>
''' Represents a VB Aggregate query clause as a kind of From clause that also carries an Into
''' clause, and reports itself as a grouping clause. Term resolution first checks the inherited
''' range variables and then the names introduced by the Into clause's aggregate expressions.
''' </summary>
Public NotInheritable Class AggregateClause
    Inherits FromClause
    Implements IGroupingClause

    Private _IntoClause As IntoClause

    Public Sub New()

    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
    End Sub

    Public Property IntoClause() As IntoClause Implements IGroupingClause.IntoClause
        Get
            Return Me._IntoClause
        End Get
        Set
            Me._IntoClause = Value
        End Set
    End Property

    Public Overrides Function IsGroupingClause() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Range variables take precedence over Into names when both match, and the match ignores case
    ''' because both sides are upper-cased. If IntoClause is Nothing and no range variable matched,
    ''' the second loop throws; the Catch passes the exception to HandleException and returns False.
    ''' </summary>
    Public Overrides Function ResolveTerm(term As Term) As Boolean
        Try
            For Each source As FromSource In FromSources
                If source.Name IsNot Nothing AndAlso source.Name.ToTargetLanguage.ToUpper() = term.TermUpper Then
                    term.Definition = source.Name
                    term.ResolutionType = ModResolutionTypes.ResolutionType.LINQ_RANGE_VARIABLE
                    Return True
                End If
            Next

            For Each le As LinqExpression In IntoClause.AggregateExpressions
                If le.Name.ToUpper() = term.TermUpper Then
                    term.Definition = le.RangeNameToken
                    term.ResolutionType = ModResolutionTypes.ResolutionType.LINQ_RANGE_VARIABLE
                    Return True
                End If
            Next

            Return False
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function
End Class
