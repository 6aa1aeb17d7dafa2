Option Explicit On
Option Strict On

''' <summary>
''' Members have no explicit values, so each takes its position from CASE = 0 upward. Inserting
''' one anywhere renumbers every member after it and moves the group boundaries that the notes
''' below describe. Appending at the end keeps the existing values.
''' </summary>
Public Enum TargetLineType

    'NOTE: additions to the list of items below should be accompanied
    'by a corresponding change to the enum ModEndOfBlockStatements.END_OF_BLOCK_STATEMENTS

    [CASE]
    [CATCH]
    [COMMENT]
    [CONDITIONAL_COMPILATION]
    [DEFAULT]
    [ELSE]
    [FOREACH]
    'NOTE:  FUNCTION can be converted to method or property
    [IF]
    'NOTE:  LABEL is the base processor for handling lines with labels
    [LABEL]
    'NOTE:  NAMESPACE is the end point in the target conversion
    'of the MODULE and STANDARD MODULE VB source statements
    [RETURN]
    'NOTE: SELECT converted to [SWITCH]
    [SWITCH]
    'NOTE:  SUB can be converted to method or property
    [STARTING_BRACKET]

    'NOTE:  Every line below this point should be converted to a single line

    [ENDING_BRACKET]
    [USING]
    [UNDETERMINED]

    'NOTE:  Every line below this point requires a corresponding
    ' closing bracket "}"

    [NAMESPACE]
    [CLASS]
    [DO]
    [ENUM]
    [FINALLY]
    [FOR]
    [INTERFACE]
    [LOCK]
    [METHOD]
    [PROPERTY]
    [PROPERTY_GET]
    [PROPERTY_SET]
    [STRUCT]
    [TRY]
    [WHILE]

    'NOTE: The statements below have no corresponding VB tokens
    [BLANK]
    [BREAK]

    'NOTE:
    ' Types below are closing bracket types corresponding to the opening
    ' bracket tokens in the list above.
    '
    ' When generating code, these types all map to the closing bracket
    ' token type END_OF_BLOCK ("}")
    ' See definitions of END_OF_BLOCK and converted type mappings in
    ' TokenDefinitions.vb

    [WHILE_END_DO]

    ''' <summary>
    ''' Each END_ member below pairs by name with an opening member above, such as END_CATCH
    ''' with CATCH. END_ELSE, END_FOREACH, END_IF and END_SWITCH pair with lines from the first
    ''' group.
    ''' </summary>
    [END_CATCH]
    [END_CLASS]
    [END_DO]
    [END_ELSE]
    [END_ENUM]
    [END_FINALLY]
    [END_FOR]
    [END_FOREACH]
    [END_IF]
    [END_INTERFACE]
    [END_LOCK]
    [END_METHOD]
    [END_NAMESPACE]
    [END_PROPERTY]
    [END_PROPERTY_GET]
    [END_PROPERTY_SET]
    [END_STRUCT]
    [END_SWITCH]
    [END_TRY]
    [END_USING]
    [END_WHILE]

    'NOTE: Events are handled differently in C#.  Use of += and -= instead
    ' of keywords addhandler and removeHandler eliminate the need for
    ' complex structures in the C# code
    [EVENT]
    [EVENT_ADD]
    [EVENT_REMOVE]

    ''' <summary>
    ''' These three pair with EVENT, EVENT_ADD and EVENT_REMOVE just above and come after every
    ''' other closing type.
    ''' </summary>
    [END_EVENT]
    [END_EVENT_ADD]
    [END_EVENT_REMOVE]

    [END_MULTI_LINE_LAMBDA]

    ''' <summary>
    ''' Another name the formatting code uses for CASE; it adds no value of its own.
    ''' </summary>
    CASE_LINE = [CASE]

End Enum
