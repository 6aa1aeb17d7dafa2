''' <summary>
''' Base for lines made of a keyword, an event expression, a comma and a delegate expression. Parse
''' splits the tokens after the keyword at the first comma outside parentheses into EventNameTokens
''' and DelegateTokens. TargetLanguageEventHandler then builds the handler text, either from the
''' resolved event definition or by wrapping the delegate.
''' </summary>
Public MustInherit Class EventHandlerLine
	Inherits NonAggregateLogicalLine

	Protected Sub New()
	End Sub
	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Property EventNameTokens() As EventNameTokenCollection
		Get
			Return m_EventNameTokens
		End Get
		Set(ByVal value As EventNameTokenCollection)
			m_EventNameTokens = value
		End Set
	End Property
	Private m_EventNameTokens As EventNameTokenCollection

	Public Property DelegateTokens() As DelegateTokenCollection
		Get
			Return m_DelegateTokens
		End Get
		Set(ByVal value As DelegateTokenCollection)
			m_DelegateTokens = value
		End Set
	End Property
	Private m_DelegateTokens As DelegateTokenCollection

	Protected Overrides Function Parse() As Boolean
		Dim ParenCount As Integer = 0
		Dim CommaIndex As Integer = 0
		Dim Last As Token

		Last = LastLogicalToken()
		If IsNothing(Last) Then Return False
		'look for the first comma that occurs between parentheses.
		For i As Integer = SecondLogicalToken.LogicalLineIndex To Last.LogicalLineIndex
			Dim t As Token = Tokens.Item(i)
			If t.IsLeftParenToken Then ParenCount += 1
			If t.IsRightParenToken Then ParenCount -= 1
			If t.IsCommaToken AndAlso ParenCount = 0 Then
				CommaIndex = i
				Exit For
			End If
		Next
		' Zero means no comma was found, since the scan starts at the second token. The parse
		' fails, but EventNameTokens still holds the rest of the line.
		If CommaIndex = 0 Then
			EventNameTokens = New EventNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, Last.LogicalLineIndex)
			Return False
		Else
			EventNameTokens = New EventNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, CommaIndex - 1)
			DelegateTokens = New DelegateTokenCollection(Tokens, CommaIndex + 1, Last.LogicalLineIndex)
			Return True
		End If
	End Function

	Protected Function TargetLanguageEventHandler() As String
		' A resolved event builds its own handler text from the delegate tokens. Otherwise a
		' delegate of several tokens is written as is, and a single token such as "d" becomes "new
		' System.EventHandler(d)".
		Dim ev As IIdentifierDefinition = EventNameTokens.Definition
		If Not IsNothing(ev) Then
			Return ev.TargetLanguageEventHandler(DelegateTokens, "", True)
		Else
			If Not (DelegateTokens Is Nothing) AndAlso (DelegateTokens.ContentsCount > 1) Then
				Return DelegateTokens.ToTargetLanguage()
			Else
				Return "new System.EventHandler(" & DelegateTokens.ToTargetLanguage() & ")"
			End If
		End If
	End Function
End Class
