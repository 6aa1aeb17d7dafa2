''' <summary>
''' Turns a VB IsNothing(expr) call into a C# null test. The result is either ReferenceEquals(expr,
''' null) or (expr == null), depending on the ReferenceEquals application setting.
''' </summary>
Public NotInheritable Class IsNothingStatement
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        ' Must start with IsNothing followed by a left parenthesis
        If Not tc.Contents(startPos).IsIsNothingToken Then
            Return False
        ElseIf tc.ContentsCount < startPos + 2 Then
            Return False
        ElseIf Not tc.Contents(startPos + 1).IsLeftParenToken Then
            Return False
        End If
        ' Collect the expression up to the matching right parenthesis.
        Dim i As Integer
        Dim level As Integer
        level = 0
        Me.Expression = New StatementTokenCollection
        Dim n As Token
        ' Nested parentheses raise the depth, and the right parenthesis that takes it to -1 closes
        ' the call. For example, IsNothing(f(x)) collects f ( x ) and stops at the final ).
        For i = startPos + 2 To tc.ContentsCount - 1
            n = tc.Contents(i)
            If n.IsLeftParenToken Then level += 1
            If n.IsRightParenToken Then level -= 1
            If n.IsRightParenToken AndAlso level = -1 Then Exit For
            Me.Expression.Add(n)
        Next
        ' An IsNothing() call with nothing inside the parentheses is not matched.
        If Me.Expression.ContentsCount = 0 Then Return False
        Me.EndingPos = i
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        If ApplicationSettings.ReferenceEquals Then
            Return "ReferenceEquals(" & Me.Expression.ToTargetLanguage() & ", null)"
        End If
        Return "(" & Me.Expression.ToTargetLanguage & " == null)"
    End Function

End Class
