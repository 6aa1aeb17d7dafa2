''' <summary>
''' Fixed values 0 and 1; an unassigned value reads as Backslash_rn.
''' </summary>
Public Enum VBCrLfConversionType
    Backslash_rn = 0
    System_Environment_NewLine = 1
End Enum
