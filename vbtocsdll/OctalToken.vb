''' <summary>
''' Integer literal token written with the &amp;O prefix, which it recognizes and rewrites as a
''' decimal C# literal.
''' </summary>
Public NotInheritable Class OctalToken
	Inherits IntegerTypeToken

	Public Sub New()
	End Sub

	Public Sub New(t As Token)
		MyBase.new(t)
	End Sub

	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Public Overrides Function IsOctalToken() As Boolean
		Return True
	End Function

	Default Public Overloads ReadOnly Property Match(token As String) As Boolean
		Get
			' Three characters are the minimum: the two-character prefix plus a digit, so "&O"
			' alone fails. A leading sign shifts the prefix check one character right, so "-&O7"
			' matches.
			If token.Length < 3 Then Return False

			Dim s As String
			If HasLeadingSign(token) Then
				s = Mid(token, 2, 2)
			Else
				s = Left(token, 2)
			End If

			If s = "&O" Then Return True
			Return False

		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' Keeps any sign, drops the "&O" prefix and writes the octal digits as a decimal number. For example, "&O17" becomes "15".
		Dim sign As String = ""
		Dim s As String = Value
		If HasLeadingSign(s) Then
			sign = Left(s, 1)
			s = Mid(s, 2)
		End If
		' Mid from position 3 drops "&O". The digit run stops at the first non-octal character and
		' the rest is appended unchanged, so "&O17L" becomes "15L".
		s = Mid(s, 3)
		Dim n As Integer = 0
		While n < s.Length AndAlso s(n) >= "0"c AndAlso s(n) <= "7"c
			n += 1
		End While
		Return sign & Convert.ToUInt64(Left(s, n), 8).ToString() & Mid(s, n + 1)
	End Function

End Class
