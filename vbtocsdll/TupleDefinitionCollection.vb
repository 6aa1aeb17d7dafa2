''' <summary>
''' Parses a tuple declaration's elements, making each one a TupleDefinition through AddDefinition.
''' ToTargetLanguage wraps the base collection's output in parentheses, so base output S becomes
''' "(S)".
''' </summary>
Public Class TupleDefinitionCollection
    Inherits VariableConstantDefinitionCollection

    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Protected Overrides Sub AddDefinition(line As LogicalLine, startIndex As Integer, endIndex As Integer, argNbr As Integer)
        Add(New TupleDefinition(line, startIndex, endIndex))
    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage(qualifier)
        Return "(" & s & ")"
    End Function

End Class
