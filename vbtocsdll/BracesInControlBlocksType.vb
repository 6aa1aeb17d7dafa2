''' <summary>
''' Settings for when control-block bodies get braces: always, or only when necessary.
''' </summary>
Public Enum BracesInControlBlocksType
    Always
    When_Necessary
End Enum
