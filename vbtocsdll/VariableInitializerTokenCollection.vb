''' <summary>
''' Initializer token collection bound to a VariableDefinition: one constructor starts empty and
''' stores the definition, as CreateValue and CreateDefaultValue need, while the other passes a
''' token range and the definition to the base.
''' </summary>
Public NotInheritable Class VariableInitializerTokenCollection
	Inherits VariableConstantInitializerTokenCollection

    Public Sub New(ByVal definition As VariableDefinition)
        MyBase.New()
        Me.Definition = definition
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal definition As VariableDefinition)

        MyBase.New(tokenCollection, startIndex, endIndex, definition)

    End Sub

End Class
