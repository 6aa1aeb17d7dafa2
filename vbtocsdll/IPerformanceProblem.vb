''' <summary>
''' A problem with short and long descriptions and a flag marking it performance-related.
''' </summary>
Public Interface IPerformanceProblem
    Inherits IProblem
    Function ShortDescription() As String
    Function LongDescription() As String
    Function IsPerformanceProblem() As Boolean

End Interface
