''' <summary>
''' Unlike the Explicit and Strict lines, this line does not register itself on File.
''' </summary>
Public NotInheritable Class OptionCompareLine
    Inherits OptionLine

    Public Sub New()
    End Sub

    ' called only from UndefinedLine.ConvertToAppropriateLogicalLine
    ' It guarantees that ul has a valid LogicalLineTokenCollection.
    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
End Class
