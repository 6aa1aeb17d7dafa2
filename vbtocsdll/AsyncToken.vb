''' <summary>
''' Represents the Async modifier of a VB routine and renders it as the C# async keyword. Match
''' finds it by text alone: the logical line, upper-cased and with double spaces collapsed, must
''' contain ASYNC SUB or ASYNC FUNCTION.
''' </summary>
Public Class AsyncToken
    Inherits ModifierToken
    Public Sub New()
    End Sub
    Public Overrides Function IsAsyncToken() As Boolean
        Return True
    End Function
    Public Shared Function Match(u As UndefinedToken) As Boolean
        If u.LogicalLine Is Nothing Then
            Return False
        End If
        Dim str As String
        ' Upper-casing makes the test ignore case, so "async sub" and "Async Sub" both match.
        str = u.LogicalLine.Text.ToUpper()
        str = str.Replace("  ", " ")
        If str.Contains("ASYNC SUB") OrElse str.Contains("ASYNC FUNCTION") Then
            Return True
        End If
        Return False
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Async"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "async"
    End Function
End Class
