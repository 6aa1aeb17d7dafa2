Public NotInheritable Class OptionExplicitLine
    Inherits BinaryOptionLine

    Public Sub New()
        MyBase.New()
    End Sub

    ' called only from UndefinedLine.ConvertToAppropriateLogicalLine
    ' It guarantees that ul has a valid LogicalLineTokenCollection.
    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ' Only this constructor stores the line in File.OptionExplicitLine; the parameterless one
        ' does not.
        File.OptionExplicitLine = Me
    End Sub
End Class
