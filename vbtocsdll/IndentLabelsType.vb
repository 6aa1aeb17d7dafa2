''' <summary>
''' How labels are indented: not at all, normally, or one level below current.
''' </summary>
Public Enum IndentLabelsType
    Do_Not_Indent
    Indent_Normally
    One_Less_Than_Current
End Enum
