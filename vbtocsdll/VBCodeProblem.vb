''' <summary>
''' Supplies default answers for a reported problem: each subclass must give its own Severity, while
''' line number, project name, file name and line text default to 0 or empty and IsActive defaults
''' to True unless overridden.
''' </summary>
Public MustInherit Class VBCodeProblem
    Inherits VBConverterObject
    Implements IProblem

    Public MustOverride Function Severity() As Severity Implements IProblem.Severity
    Public Overridable Function LineNbr() As Integer Implements IProblem.LineNbr
        Return 0
    End Function

    Public Overridable Function ProjectName() As String Implements IProblem.ProjectName
        Return ""
    End Function
    Public Overridable Function FileName() As String Implements IProblem.FileName
        Return ""
    End Function
    Public Overridable Function LineText() As String Implements IProblem.LineText
        Return ""
    End Function
    Public Overridable Function IsActive() As Boolean Implements IProblem.IsActive
        Return True
    End Function
End Class
