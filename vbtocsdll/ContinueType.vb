''' <summary>
''' Loop kinds For, While and Do, plus NotSpecified when none applies.
''' </summary>
Public Enum ContinueType
    [For]
    [While]
    [Do]
    NotSpecified
End Enum
