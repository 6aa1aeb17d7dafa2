''' <summary>
''' A reported problem: project, file, line number and text, severity, and whether it is active.
''' </summary>
Public Interface IProblem
    Function LineNbr() As Integer
    Function ProjectName() As String
    Function FileName() As String
    Function LineText() As String
    Function Severity() As ModMain.Severity
    Function IsActive() As Boolean
End Interface
