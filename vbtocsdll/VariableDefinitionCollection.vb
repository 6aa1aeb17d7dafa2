''' <summary>
''' Collection of VariableDefinition objects over a declaration's tokens; the AddDefinition override
''' wraps each given token range in a new VariableDefinition and adds it, without using argNbr.
''' </summary>
Public NotInheritable Class VariableDefinitionCollection
    Inherits VariableConstantDefinitionCollection


    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.New(line, startIndex, endIndex)
    End Sub
    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal argNbr As Integer)
        Add(New VariableDefinition(line, startIndex, endIndex))
    End Sub


End Class
