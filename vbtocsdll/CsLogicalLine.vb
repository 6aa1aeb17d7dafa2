''' <summary>
''' Holds one logical line's tokens, its start and end positions, and attributes.
''' </summary>
Public Class CsLogicalLine
    Public LogicalLineTokenCollection As LogicalLineTokenCollection

    Public StartPos As Integer
    Public EndingPos As Integer

    Public LineAttributes As List(Of LineAttribute)
End Class
