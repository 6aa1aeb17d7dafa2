''' <summary>
''' Indentation character choice: tabs or spaces.
''' </summary>
Public Enum IndentationCharType
    Tabs
    Spaces
End Enum
