''' <summary>
''' Threshold levels for problem severity: low, medium or high.
''' </summary>
Public Enum MinProblemSeverityType
    Low
    Medium
    High
End Enum
