Public NotInheritable Class OptionStrictLine
    Inherits BinaryOptionLine
    Public Sub New()
        MyBase.New()
    End Sub

    ' called only from UndefinedLine.ConvertToAppropriateLogicalLine
    ' It guarantees that ul has a valid LogicalLineTokenCollection.
    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ' Only this constructor stores the line in File.OptionStrictLine; the parameterless one
        ' does not.
        File.OptionStrictLine = Me
    End Sub
End Class
