''' <summary>
''' Ascending is 0 and Descending 1; an unassigned value reads as Ascending.
''' </summary>
Public Enum OrderByDirection
    Ascending
    Descending
End Enum
