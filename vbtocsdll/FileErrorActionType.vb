''' <summary>
''' Response to file errors: always ask the user or always skip the file. Prompt_User and Ask are
''' other names the code uses for Always_Prompt.
''' </summary>
Public Enum FileErrorActionType
    Always_Prompt
    Always_Ignore
    Prompt_User = Always_Prompt
    Ask = Always_Prompt
End Enum
