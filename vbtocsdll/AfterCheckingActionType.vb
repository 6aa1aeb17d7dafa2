''' <summary>
''' What the checking screen does once problems are counted. Prompt_For_Review is 0, the value of
''' an unassigned field, and is the first entry of the options list.
''' </summary>
Public Enum AfterCheckingActionType
    Prompt_For_Review = 0
    Automatically_Review_Problems = 1
    Convert_if_Low_Severity_Problems_Found = 2
    Convert_if_Low_Medium_Severity_Problems_Found = 3
End Enum
