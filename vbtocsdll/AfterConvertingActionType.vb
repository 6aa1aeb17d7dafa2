''' <summary>
''' What the converting screen does when a conversion ends. Pause_to_review_conversion_statistics
''' is 0, the value of an unassigned field, and is the first entry of the options list.
''' </summary>
Public Enum AfterConvertingActionType
    Pause_to_review_conversion_statistics = 0
    Proceed_to_Conversion_Results = 1
End Enum
