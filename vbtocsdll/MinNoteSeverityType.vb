''' <summary>
''' Threshold levels for note severity: low, medium or high.
''' </summary>
Public Enum MinNoteSeverityType
    Low
    Medium
    High
End Enum
