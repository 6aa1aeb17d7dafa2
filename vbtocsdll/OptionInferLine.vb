Public NotInheritable Class OptionInferLine
    Inherits BinaryOptionLine
    Public Sub New()
        MyBase.New()
    End Sub

    ' called only from the line classifiers.
    ' It guarantees that ul has a valid LogicalLineTokenCollection.
    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ' Only this constructor stores the line in File.OptionInferLine; the parameterless one
        ' does not.
        File.OptionInferLine = Me
    End Sub
End Class
