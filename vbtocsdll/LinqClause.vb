''' <summary>
''' Base for query clauses. It records the logical line, taken from the token at endPos, and the
''' clause's keyword token. Conversion, variable update and term resolution do nothing by default,
''' and subclasses override them. GetFunctionVariableName picks lambda parameter names and remembers
''' them for the clause.
''' </summary>
Public MustInherit Class LinqClause
    Inherits VBConverterObject

    Public LogicalLine As LogicalLine

    Protected LinqKeywordToken As Token

    ''' <summary>
    ''' Upper-cased names already returned by GetFunctionVariableName for this clause; only the keys
    ''' are used, so one clause never returns the same name twice.
    ''' </summary>
    Private FunctionVariables As New Dictionary(Of String, Integer)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, linqKeywordToken As Token)
        Me.New()
        Try
            ' If the logical line cannot be read, the error is handled and the keyword token is
            ' still stored.
            LogicalLine = tc(endPos).LogicalLine()
        Catch ex As Exception
            HandleException(ex)
        End Try
        Me.LinqKeywordToken = linqKeywordToken
    End Sub

    Public Overridable Function ConvertToTargetLanguage(currentOutputMode As LinqOutputMode, ByRef newOutputMode As LinqOutputMode, currentVariables As LinqCurrentVariables, preAggSelectVar As String, preAggCurrentVariables As LinqCurrentVariables) As String
        Return ""
    End Function

    Public Overridable Sub ModifyCurrentVariables(currentVariables As LinqCurrentVariables)
    End Sub

    Public Overridable Function ResolveTerm(term As Term) As Boolean
        Return False
    End Function

    Public Function GetFunctionVariableName(currentVariables As LinqCurrentVariables, preferredName As String) As String
        Dim varName As String = preferredName
        ' The first time, the sole current variable's own name is reused, so the lambda reads like
        ' the query's range variable.
        If currentVariables.CurrentVariables.Count = 1 AndAlso Not FunctionVariables.ContainsKey(currentVariables.CurrentVariables(0).Name.ToUpper) Then
            varName = currentVariables.CurrentVariables(0).Name
            FunctionVariables.Add(varName.ToUpper, 0)
            Return varName
        Else
            Dim prevVarName = varName
            ' On a clash within this clause the name is incremented, then made unique on the
            ' logical line; the loop ends once a pass leaves the name unchanged.
            While True
                If FunctionVariables.ContainsKey(varName.ToUpper) Then
                    varName = IncrementVariableName(varName)
                End If
                varName = LogicalLine.MakeUniqueVariableName(varName)
                If prevVarName = varName Then
                    Exit While
                End If
                prevVarName = varName
            End While
            FunctionVariables.Add(varName.ToUpper, 0)
            Return varName
        End If
    End Function

End Class
