' Token for a hexadecimal integer literal. The Match indexer recognises the &H prefix, optionally
' after a sign, and ToTargetLanguage rewrites the literal as a C# 0x number. The constructors pass
' straight through to IntegerTypeToken.
Imports System.Text.RegularExpressions

Public NotInheritable Class HexToken
    Inherits IntegerTypeToken
    Public Overrides Function IsHexToken() As Boolean
        Return True
    End Function
    Public Sub New()
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, InAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute, pos)
    End Sub
    Default Public Shadows ReadOnly Property Match(token As String) As Boolean
        Get
            ' Fewer than 3 characters can never hold "&H" plus a digit. The prefix check
            ' ignores case and skips one leading sign.
            If token.Length < 3 Then
                Return False
            Else
                Dim firstTwo As String
                If HasLeadingSign(token) Then
                    firstTwo = Mid(token, 2, 2)
                Else
                    firstTwo = Left(token, 2)
                End If
                If UCase(firstTwo) = "&H" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Strips the prefix, the type characters and %, keeping U: "&HFFUI" becomes "FFU" and then
        ' "0xFFU". A signed "-&H10" becomes "-0x10" when HasLeadingSign reports the sign.
        Dim str As String = Replace(Value, "&H", "")
        str = Replace(str, "&h", "")
        str = Replace(str, "&", "")
        str = Replace(str, "L", "")
        str = Replace(str, "S", "")
        str = Replace(str, "l", "")
        str = Replace(str, "s", "")
        str = Replace(str, "%", "")
        str = Replace(str, "US", "")
        str = Replace(str, "I", "")
        str = Replace(str, "UI", "U")
        If HasLeadingSign(str) Then
            Return Left(str, 1) & "0x" & Mid(str, 2)
        End If
        Return "0x" & str
    End Function
End Class
