''' <summary>
''' Response to file errors: always ask the user or always skip the file.
''' </summary>
Public Enum FileErrorActionType
    Always_Prompt
    Always_Ignore
End Enum
