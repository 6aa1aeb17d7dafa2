''' <summary>
''' Groups the namespace lines registered under one full name, together with collections of the
''' modules and classes in that namespace. Each getter creates an empty collection when its field is
''' Nothing, so neither getter ever returns Nothing.
''' </summary>
Public NotInheritable Class NamespaceLineCollection
	Inherits LogicalLineCollection

	Private m_Modules As ModuleLineCollection
	Private m_Classes As ClassLineCollection

	Public Property Modules As ModuleLineCollection
		Get
			If IsNothing(m_Modules) Then
				m_Modules = New ModuleLineCollection
			End If
			Return m_Modules
		End Get
		Set
			m_Modules = Value
		End Set
	End Property

	Public Property Classes As ClassLineCollection
		Get
			If IsNothing(m_Classes) Then
				m_Classes = New ClassLineCollection
			End If
			Return m_Classes
		End Get
		Set
			m_Classes = Value
		End Set
	End Property

End Class
