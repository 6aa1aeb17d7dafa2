''' <summary>
''' Closes a SelectLine and carries a HasValidTermination flag that starts False and is set only
''' from outside. When the previous significant line is the Select itself, so the block has no
''' cases, the closing brace is written commented out as "// }"; otherwise the closure base class
''' writes it.
''' </summary>
Public NotInheritable Class EndSelectLine
	Inherits AggregateClosureLine
	Public Property HasValidTermination() As Boolean
		Get
			Return m_HasValidTermination
		End Get
		Set(ByVal value As Boolean)
			m_HasValidTermination = value
		End Set
	End Property
	Private m_HasValidTermination As Boolean
	Public Sub New()
		m_HasValidTermination = False
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
		m_HasValidTermination = False
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(SelectLine)
		End Get
	End Property

	Public Overrides Function IsEndSelectLine() As Boolean
		Return True
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		If Not PreviousSigificantLine Is Nothing AndAlso PreviousSigificantLine.IsSelectLine Then
			Return "// }"
		Else
			Return MyBase.ToTargetLanguage(qualifier)
		End If
	End Function
End Class
