''' <summary>
''' Case-insensitive set kept as one string of pipe-wrapped upper-case entries, e.g. "|FOO||BAR|".
''' </summary>
Public NotInheritable Class StringSet
    Private Strings As String = ""

    Public Sub New()
    End Sub

    'ignoreBrackets doesn't mean anything, but it does help us differentiate
    'this constructor from the default constructor and thus differentiate
    'valid calls from errors in paramter names
    Public Sub New(ignoreBrackets As Boolean)
        Me.New
    End Sub

    Public Sub Add(str As String)
        Dim s As String = str.ToUpper

        Dim L As Integer = s.Length
        ' One pair of enclosing brackets is stripped, so "[Foo]" matches "Foo"; "[]" stays as is.
        If (L > 2) AndAlso (s.Substring(0, 1) = "[") AndAlso (Right(s, 1) = "]") Then
            s = Mid(s, 2, L - 2)
        End If

        Strings &= "|" & s & "|"
    End Sub

    Public Function Contains(str As String) As Boolean
        Dim s As String = str.ToUpper

        Dim L As Integer = s.Length
        If (L > 2) AndAlso (s.Substring(0, 1) = "[") AndAlso (Right(s, 1) = "]") Then
            s = Mid(s, 2, L - 2)
        End If

        Return InStr(Strings, "|" & s & "|") > 0
    End Function

End Class
