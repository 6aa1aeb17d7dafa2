' Three choices fixed at 0 to 2; an unassigned value reads as Prompt_how_to_proceed.
Option Explicit On
Option Strict On

Public Enum ProjectAlreadyConvertedActionType
    Prompt_how_to_proceed = 0
    Automatically_show_previous_conversion_results = 1
    Automatically_convert_again = 2
End Enum
