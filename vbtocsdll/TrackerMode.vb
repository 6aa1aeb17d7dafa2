''' <summary>
''' Six modes numbered 0 to 5 by position; an unassigned value reads as Register.
''' </summary>
Public Enum TrackerMode
    Register
    Usage
    InvalidRegistrationAttempt
    AgreeToEula
    Uninstall
    Conversion
End Enum
