''' <summary>
''' Converts a VB Erase statement into C# null assignments. Parse splits the tokens after the
''' keyword at each comma into one token collection per array. ToTargetLanguage then writes
''' "&lt;array&gt; = null;" for each one, separated by line breaks, so "Erase a, b" becomes "a =
''' null;" then "b = null;".
''' </summary>
Public NotInheritable Class EraseLine
	Inherits NonAggregateLogicalLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	''' <summary>
	''' The list is created on first read, so the getter never returns Nothing unless Nothing was
	''' assigned.
	''' </summary>
	Public Property ArraysToErase() As ArrayList
		Get
			If IsNothing(m_ArraysToErase) Then
				m_ArraysToErase = New ArrayList
			End If
			Return m_ArraysToErase
		End Get
		Set(ByVal value As ArrayList)
			m_ArraysToErase = value
		End Set
	End Property
	Private m_ArraysToErase As ArrayList

	Protected Overrides Function Parse() As Boolean
		' A line with only the keyword fails to parse.
		If LogicalTokenCount < 2 Then Return False
		Dim StartIndex As Integer
		StartIndex = SecondLogicalToken.LogicalLineIndex
		For i As Integer = SecondLogicalToken.LogicalLineIndex To LastLogicalToken.LogicalLineIndex
			If Tokens.Item(i).IsCommaToken Then
				ArraysToErase.Add(New TokenCollection(Tokens, StartIndex, i - 1))
				StartIndex = i + 1
			End If
		Next
		' The final piece runs from the last comma, or from the second token if there was none, to
		' the end of the line.
		ArraysToErase.Add(New TokenCollection(Tokens, StartIndex, LastLogicalToken.LogicalLineIndex))
		Return True
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim Result As New System.Text.StringBuilder
		Dim CurrentIndex As Int32 = 0
		For Each Arr As TokenCollection In ArraysToErase
			CurrentIndex += 1
			If CurrentIndex > 1 Then
				Result.Append(vbCrLf)
			End If

			Result.Append(Arr.ToTargetLanguage)
			Result.Append(" = null;")
		Next
		Return Result.ToString()
	End Function

End Class
