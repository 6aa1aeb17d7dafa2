''' <summary>
''' Holds the condition of a #If or #ElseIf line and converts it to C# preprocessor syntax one token
''' at a time. ToTargetLanguage maps the DEBUG and TRACE names, And, Or and comparisons with True or
''' False into C# forms, then joins the pieces with spaces. IsComplexConditional tells the line
''' classes whether the condition uses anything beyond what this mapping covers.
''' </summary>
Public NotInheritable Class ConstantLogicalTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim list As ArrayList = New ArrayList
        Dim t As Token
        Dim n As Integer
        For n = 0 To ContentsCount() - 1
            t = Contents(n)
            ' DEBUG and TRACE are matched in any letter case and written in upper case; for
            ' example, Debug becomes DEBUG.
            If t.Value.ToUpper() = "DEBUG" Then
                list.Add("DEBUG")
            ElseIf t.Value.ToUpper() = "TRACE" Then
                list.Add("TRACE")
            ElseIf t.IsAndToken() Then
                list.Add("&&")
            ElseIf t.IsOrToken() Then
                list.Add("||")
            ElseIf n < ContentsCount() - 1 AndAlso t.IsEqualsToken() Then
                ' Comparisons with True or False drop the literal by skipping it. Example: X =
                ' False adds X, then inserts ! before it, giving the pieces ! and X, which join to
                ' "! X" and become !X.
                If t.NextLogicalToken().IsTrueToken() Then
                    n += 1
                Else
                    If t.NextLogicalToken().IsFalseToken() Then
                        n += 1
                        list.Insert(list.Count - 1, "!")
                    ElseIf t.NextLogicalToken().IsIdentifierReferenceToken() Then
                        list.Add("==")
                    Else
                        ' A comparison with a value, e.g. _MyType = "WindowsForms", keeps only the
                        ' name; ConditionalIfThenLine expects "_MyType" from it.
                        Return CStr(list(list.Count - 1))
                    End If
                End If
            Else
                list.Add(t.ToTargetLanguage())
            End If
        Next
        ' The pieces are joined with single spaces, and the space after each ! is then removed.
        Dim s As String = ""
        Dim o As String
        For Each o In list
            If s = "" Then
                s = o
            Else
                s = s & " " & o
            End If
        Next
        s = Replace(s, "! ", "!")
        Return s
    End Function

    ''' <summary>
    ''' Any token other than a name, And, Or, Not, a boolean literal, a parenthesis, = or &lt;&gt;
    ''' makes the condition complex; for example, a string literal in _MyType = "Console" does.
    ''' </summary>
    Public Function IsComplexConditional() As Boolean
        Dim t As Token
        For Each t In Contents
            If Not (
               t.IsOrToken() OrElse
               t.IsIdentifierReferenceToken() OrElse
               t.IsAndToken() OrElse
               t.IsNotToken() OrElse
               t.IsBooleanValueToken() OrElse
               t.IsParenthesisToken() OrElse
               t.IsEqualsToken() OrElse
               t.IsNotEqualToken()) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
