''' <summary>
''' Name token of an Event declaration. It builds the C# expression for a handler passed to
''' AddHandler-style code: a bare method group when the project flag allows it, and otherwise a "new
''' Delegate(...)" wrapper. It also reports whether the event is Shared.
''' </summary>
Public NotInheritable Class EventNameToken
	Inherits DefiningIdentifierToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(t As Token)
		MyBase.New(t)
	End Sub

	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Public Overrides Function IsEventNameToken() As Boolean
		Return True
	End Function

	Public Overrides Function TargetLanguageEventHandler(delegateTokens As DelegateTokenCollection, Optional qualifier As String = "", Optional simplifyEventHandler As Boolean = True) As String
		Try
			' When the flag is set and simplification is requested, the converted handler
			' expression is returned alone, with no delegate construction around it.
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso simplifyEventHandler Then
				Return delegateTokens.ToTargetLanguage(qualifier)
			End If

			Dim evl As EventLine = LogicalLine()
			If IsNothing(evl) Then
				ShouldntGetHere()
				Return ""
			End If

			Dim res As String = ""
			' With no As type the generated "<Name>EventHandler" delegate is used. For Changed
			' this gives "new <qualified>ChangedEventHandler(handler)"; otherwise the As type's
			' qualified name wraps the handler.
			If IsNothing(evl.Delegate) Then
				res = "new " & FullyQualifiedName & "EventHandler(" & delegateTokens.ToTargetLanguage(qualifier) & ")"
			Else
				res = "new " & evl.Delegate.FullyQualifiedName & "(" & delegateTokens.ToTargetLanguage(qualifier) & ")"
			End If

			Return res
		Catch ex As Exception
			HandleException(Project, ex)
			Return ""
		End Try
	End Function

	Public Overrides Function IsShared() As Boolean
		Dim ll As LogicalLine = LogicalLine()
		' The owning EventLine's modifiers decide the answer, and any other owning line gives
		' False.
		If ll.IsEventLine Then
			Return CType(ll, EventLine).Modifiers.IsShared
		Else
			Return False
		End If
	End Function
End Class
