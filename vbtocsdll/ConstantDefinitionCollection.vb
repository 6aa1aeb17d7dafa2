''' <summary>
''' Collection of ConstantDefinition objects. AddDefinition receives each declarator's token range
''' and wraps it as a ConstantDefinition; it does not use the argument number.
''' </summary>
Public NotInheritable Class ConstantDefinitionCollection
    Inherits VariableConstantDefinitionCollection
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Protected Overrides Sub AddDefinition(line As LogicalLine, startIndex As Integer, endIndex As Integer, argNbr As Integer)
        Me.Add(New ConstantDefinition(line, startIndex, endIndex))
    End Sub
End Class
