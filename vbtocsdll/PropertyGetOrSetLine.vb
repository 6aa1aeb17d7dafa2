''' <summary>
''' Shared base for property Get and Set accessor lines: it allows non-indented blocks, stores the
''' accessor's own modifiers and finds the implemented interface member name from the containing
''' property.
''' </summary>
Public MustInherit Class PropertyGetOrSetLine
    Inherits AggregateLogicalLine
    Public Sub New()
		'*Empty*
	End Sub
	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	Public Overrides Function SupportsNonIndentedBlocks() As Boolean
		Return True
	End Function
	Public Overrides Function IsPropertyGetOrSetLine() As Boolean
		Return True
	End Function
    Protected m_Modifiers As ModifierTokenCollection
    Public Overrides Property Modifiers As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(value As ModifierTokenCollection)
            m_Modifiers = value
        End Set
    End Property

    Protected Function ImplementedInterfaceOriginalName() As String
		Dim p As PropertyLine = Me.ContainingPropertyLine()
		If p Is Nothing Then Return ""
		If p.Implements IsNot Nothing AndAlso p.Implements.ContentsCount > 0 Then
			Dim impl As ImplementsClause = p.Implements(0)
			If impl.ContentsCount > 0 Then
				' Only the first token of the first Implements clause is read, and only a two-part
				' name such as IFoo.Bar yields Bar; anything else gives an empty string.
				Dim names() As String = Split(CType(impl(0), Token).Value, ".")
				If names.Length = 2 Then Return names(1)
			End If
		End If
		Return ""
	End Function

End Class
