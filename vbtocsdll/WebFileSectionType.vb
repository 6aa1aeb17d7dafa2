' Three section kinds fixed at 0 to 2; an unassigned value reads as HtmlStrings.
Option Explicit On
Option Strict On

Public Enum WebFileSectionType
    HtmlStrings = 0
    Script = 1
    InLineCode = 2
End Enum
