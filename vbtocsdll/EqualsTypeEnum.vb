''' <summary>
''' Marks an equals sign as assignment or equality, or neither when unknown.
''' </summary>
Public Enum EqualsTypeEnum
    Assignment
    Equality
    NotSpecified
End Enum
