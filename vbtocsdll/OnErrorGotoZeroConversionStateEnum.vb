Option Explicit On
Option Strict On

''' <summary>
''' Undetermined is 0, the value any unassigned field of this type holds.
''' </summary>
Public Enum OnErrorGotoZeroConversionStateEnum
    Undetermined = 0
    Complex = 1
    NoEffect = 2
    TerminateOnErrorGotoLabel = 3
    ''' <summary>
    ''' Another name the routine code uses for Undetermined.
    ''' </summary>
    Unknown = Undetermined
End Enum
