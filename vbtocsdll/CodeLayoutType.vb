''' <summary>
''' Layout choices: VB above, below, left or right of C#, or one language alone.
''' </summary>
Public Enum CodeLayoutType
    VBOnTop
    VBOnBottom
    VBOnLeft
    VBOnRight
    VBOnly
    CSharpOnly
End Enum
