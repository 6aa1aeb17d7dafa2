''' <summary>
''' Values 0 to 2 by position; an unassigned variable reads as VB, not Unknown.
''' </summary>
Public Enum PageLanguageEnum
    VB
    CSharp
    Unknown
End Enum
