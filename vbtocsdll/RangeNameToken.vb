''' <summary>
''' A defining identifier for a LINQ range variable that works out its type and resolves member
''' lookups from the surrounding query. Type falls back to an "As" clause. ResolveTerm tries its own
''' definition, then an array after "In", then the From sources of preceding query-start tokens, and
''' finally the base class.
''' </summary>
Public NotInheritable Class RangeNameToken
    Inherits DefiningIdentifierToken

    Public Sub New()
    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Overrides Function IsRangeNameToken() As Boolean
        Return True
    End Function

    Public Overrides Property Type As IIdentifierDefinition
        Get
            ' Without a stored type, "name As T" supplies one: either a type name token directly,
            ' or an identifier whose definition is a type name. The result is not stored, so it is
            ' worked out again on each read.
            If MyBase.Type Is Nothing Then
                If NextLogicalToken() IsNot Nothing AndAlso NextLogicalToken.IsAsToken Then
                    Dim t = NextSecondLogicalToken()
                    If t.IsTypeNameToken Then
                        Return t
                    ElseIf t.IsIdentifierReferenceToken AndAlso t.AsIdentifierReferenceToken.Definition IsNot Nothing AndAlso t.AsIdentifierReferenceToken.Definition.IsTypeNameToken Then
                        Return t.AsIdentifierReferenceToken.Definition
                    End If
                End If
            End If
            Return MyBase.Type
        End Get
        Set(value As IIdentifierDefinition)
            MyBase.Type = value
        End Set
    End Property

    Public Overrides ReadOnly Property ResolveTerm(term As Term, Optional identifier As String = "", Optional includeProtected As Boolean = False) As Boolean
        Get
            If Me.FirstTerm.Definition IsNot Nothing AndAlso Me.FirstTerm.Definition.ResolveTerm(term, identifier, includeProtected) Then
                Return True
            End If
            ' For "x In arr", where arr resolves to an array, the range variable's first term
            ' takes the array definition's Type and the identifier's resolution type. The term is
            ' then resolved against the array definition. The stored definition is what the first
            ' check above uses on later calls.
            If NextLogicalToken() IsNot Nothing AndAlso NextLogicalToken.IsInToken Then ' this is a range name for a loop, not a LINQ clause
                Dim t = NextLogicalToken.NextLogicalToken()
                If t IsNot Nothing AndAlso t.IsIdentifierReferenceToken Then
                    Dim u = CType(t, IdentifierReferenceToken)
                    u.ResolveIdentifier(True)
                    Dim d = u.Definition
                    If d IsNot Nothing AndAlso d.IsArray Then
                        Me.FirstTerm.Definition = d.Type
                        Me.FirstTerm.ResolutionType = u.FirstTerm.ResolutionType
                        If d.ResolveTerm(term, identifier, includeProtected) Then Return True
                    End If
                End If
            End If
            ' Walks backward over the preceding logical tokens. At each query-start token it
            ' searches the From sources of that token's queries for a name equal to the term,
            ' ignoring case. A match counts only when that source has a type.
            Dim t2 = PrevLogicalToken()
            Do While t2 IsNot Nothing
                If t2.IsLinqExpressionStartingToken Then
                    For Each lqe In t2.ContainingLinqQueryExpressions
                        For Each c In lqe.Clauses
                            If c.IsFromClause Then
                                Dim f = CType(c, FromClause)
                                For Each fc In f.FromSources
                                    If CType(fc.Name, IdentifierToken).Value.ToUpper = term.TermUpper Then
                                        If fc.Type IsNot Nothing Then
                                            term.Definition = fc.Type
                                            term.ResolutionType = ModResolutionTypes.ResolutionType.LINQ_RANGE_VARIABLE_RESOLUTION
                                            Return True
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If
                t2 = t2.PrevLogicalToken()
            Loop
            Return MyBase.ResolveTerm(term, identifier, includeProtected)
        End Get
    End Property
End Class
