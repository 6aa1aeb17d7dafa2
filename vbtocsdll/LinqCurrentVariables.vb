''' <summary>
''' Ordered list of the variables in scope while a query is converted. Each Add variant ignores a
''' name that is already present, compared case-insensitively, so the first clause to introduce a
''' name keeps it. DefaultSelectClause builds a select of everything in scope, and ResolveTerm asks
''' each variable in list order.
''' </summary>
Public Class LinqCurrentVariables
    Public CurrentVariables As New List(Of LinqCurrentVariable)

    Public Sub Add(varName As String, l As LinqClause)
        For Each v In CurrentVariables
            If v.Name.ToUpper = varName.ToUpper Then
                Exit Sub
            End If
        Next
        Dim var As New LinqCurrentVariable(varName, l)
        CurrentVariables.Add(var)
    End Sub

    Public Sub Add(r As RangeNameToken, l As LinqClause)
        Try
            ' Null or empty range names are skipped, so no nameless variable is added this way.
            If r Is Nothing OrElse r.Value = "" Then Exit Sub
            For Each v In CurrentVariables
                If v.Name.ToUpper = r.Value.ToUpper Then
                    Exit Sub
                End If
            Next
            Dim var As New LinqCurrentVariable(r, l)
            CurrentVariables.Add(var)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub Add(e As LinqExpression, l As LinqClause)
        For Each v In CurrentVariables
            If v.Name.ToUpper = e.Name.ToUpper Then
                Exit Sub
            End If
        Next
        Dim var As New LinqCurrentVariable(e, l)
        CurrentVariables.Add(var)
    End Sub

    Public Function DefaultSelectClause(preAggVar As String, preAggCurrentVariables As LinqCurrentVariables) As String
        Dim ret As New Text.StringBuilder
        ret.Append(" select ")
        ' One variable is selected on its own; otherwise an anonymous object lists them all, e.g.
        ' " select new {a, b}", and an empty list gives " select new {}".
        If CurrentVariables.Count = 1 Then
            ret.Append(CurrentVariables(0).ConvertToTargetLanguage(preAggVar, preAggCurrentVariables, "", True))
        Else
            ret.Append("new {")
            Dim count As Integer = 0
            For Each v In CurrentVariables
                If count > 0 Then
                    ret.Append(", ")
                End If
                ret.Append(v.ConvertToTargetLanguage(preAggVar, preAggCurrentVariables, "", True))
                count += 1
            Next
            ret.Append("}")
        End If
        Return ret.ToString
    End Function

    Public Sub Clear()
        CurrentVariables.Clear()
    End Sub

    Public Function Contains(varName As String) As Boolean
        Try
            For Each var In CurrentVariables
                ' Only the last dot-separated part of each name is compared, upper-cased.
                Dim nameVarParts() As String = Split(var.Name.ToUpper, ".")
                If nameVarParts(UBound(nameVarParts)) = varName.ToUpper Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The new list holds the same variable objects, so adding to or clearing the copy leaves the
    ''' original list alone.
    ''' </summary>
    Public Function Copy() As LinqCurrentVariables
        Dim ret As New LinqCurrentVariables
        For Each v In CurrentVariables
            ret.CurrentVariables.Add(v)
        Next
        Return ret
    End Function

    Public Function ResolveTerm(term As Term) As Boolean
        Try
            ' The first variable that resolves the term wins, so list order decides between names
            ' that match.
            For Each vr In CurrentVariables
                If vr.ResolveTerm(term) Then Return True
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

End Class
