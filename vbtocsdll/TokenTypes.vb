' Numbers the token kinds in two ranges: the Keywords region counts implicitly from 0, and the Non
' - Keywords region restarts at an explicit 301, so every keyword value is below every non-keyword
' value. The Keywords region also holds operator and punctuation kinds such as COMMA and
' LEFT_PAREN. Square brackets let reserved words such as AddHandler serve as member names; on
' other names they change nothing.
Option Strict On
Option Explicit On

Public Enum TokenTypes

#Region "Keywords"
    ''' <summary>
    ''' ADDHANDLER is 0 and each following member is one higher; the list is roughly alphabetical up
    ''' to XOR, and inserting a member anywhere in it renumbers every later keyword.
    ''' </summary>
    [ADDHANDLER]
    ADDITION_EQUALS
    ADDITION
    [ADDRESSOF]
    [ALIAS]
    [ANDALSO]
    [AND]
    [ANSI]
    [ARRAY_END]
    [ARRAY_START]
    [ASSEMBLY_ATTRIBUTE]
    [ASSEMBLY]
    [AS]
    [AUTO]
    [BACKSLASH]
    [BINARY]
    [BOOLEAN]
    [BYREF]
    [BYVAL]
    [CALL]
    [CASE]
    [CATCH]
    [CBOOL]
    [CBYTE]
    [CCHAR]
    [CDATE]
    [CDBL]
    [CDEC]
    [CINT]
    [CLASS]
    [CLNG]
    [COBJ]
    [COLON_EQUALS]
    [COMMA]
    [COMPARE]
    [CONCATENATION_EQUALS]
    [CONCATENATION]
    [CONST]
    [CSHORT]
    [CSNG]
    [CSTR]
    [CTYPE]
    [DECLARE]
    [DEFAULT]
    [DELEGATE]
    [DIM]
    [DIRECTCAST]
    [DIVISION_EQUALS]
    [DIVISION]
    [DO]
    [EACH]
    [ELSEIF]
    [ELSE]
    [END]
    [ENUM]
    [EQUALS]
    [ERASE]
    [ERROR]
    [EVENT]
    [EXIT]
    [EXPLICIT]
    [EXPONENT]
    [EXPONENT_EQUALS]
    [EXTERNALSOURCE]
    [FALSE]
    [FINALLY]
    [FOR]
    [FRIEND]
    [FUNCTION]
    [GET]
    [GETTYPE]
    [GOSUB]
    [GOTO]
    [GREATER_THAN_EQUALS]
    [GREATER_THAN]
    [HANDLES]
    [IF]
    [IMPLEMENTS]
    [IMPORTS]
    [INHERITS]
    [INTEGER_VARIABLE_TYPE]
    [INTERFACE]
    [IN]
    [IS]
    [LEFT_PAREN]
    [LEFT_SHIFT]
    [LESS_THAN_EQUALS]
    [LESS_THAN]
    [LIB]
    [LIKE]
    [LINE_CONTINUATION]
    [LOOP]
    [ME]
    [MODULE]
    [MOD]
    [MULTIPLICATION_EQUALS]
    [MULTIPLICATION]
    [MUSTINHERIT]
    [MUSTOVERRIDE]
    [MYBASE]
    [MYCLASS]
    [NAMESPACE]
    [NEW]
    [NEXT]
    [NOT_EQUALS]
    [NOTHING]
    [NOTINHERITABLE]
    [NOTOVERRIDABLE]
    [NOT]
    [OF]
    [OFF]
    [ON]
    [OPTIONAL]
    [OPTION]
    [ORELSE]
    [OR]
    [OVERLOADS]
    [OVERRIDABLE]
    [OVERRIDES]
    [PARAMARRAY]
    [PARTIAL]
    [POUND_CONST]
    [POUND_ELSEIF]
    [POUND_ELSE]
    [POUND_END]
    [POUND_EXTERNAL_SOURCE]
    [POUND_IF]
    [POUND_REGION]
    [PRESERVE]
    [PRIVATE]
    [PROPERTY]
    [PROTECTED]
    [PUBLIC]
    [RAISEEVENT]
    [READONLY]
    [REDIM]
    [REGION]
    [REMOVEHANDLER]
    [REM]
    [RESUME]
    [RETURN]
    [RIGHT_PAREN]
    [RIGHT_SHIFT]
    [SELECT]
    [SET]
    [SHADOWS]
    [SHARED]
    [SHORT]
    [SINGLE]
    [STATIC]
    [STEP]
    [STOP]
    [STRICT]
    [STRUCTURE]
    [SUB]
    [SUBTRACT_EQUALS]
    [SUBTRACT]
    [SYNCLOCK]
    [THEN]
    [THROW]
    [TO]
    [TRUE]
    [TRY]
    [TYPEOF]
    [UNICODE]
    [UNTIL]
    [VARIANT]
    [VBCRLF]
    [VBTAB]
    [WHEN]
    [WHILE]
    [WITHEVENTS]
    [WITH]
    [WRITEONLY]
    [XOR]
    ''' <summary>
    ''' CONTINUE, at 175, begins the members appended after the alphabetical run.
    ''' </summary>
    [CONTINUE]
    [OPERATOR]
    [USING]
    [FINALIZE]
    [CUSTOM]
    [ISNOT]
    [TRYCAST]

    ''' <summary>
    ''' The query keywords run from FROM at 182 to FUNC at 197.
    ''' </summary>
    [FROM]
    [WHERE]
    [DISTINCT]
    [ORDER]
    [BY]
    [ASCENDING]
    [DESCENDING]
    [INTO]
    [AGGREGATE]
    [GROUP]
    [JOIN]
    [LINQ_EQUALS]
    [SKIP]
    [TAKE]
    [LET]
    [FUNC]

    [POUND_EXTERNAL_CHECKSUM]


    'NOTE:  Added numeric conversion functions for VB6 languages
    [CULNG]        'Convert VB6 expression to unsigned long
    [CUSHORT]      'Convert VB6 expression to unsigned short
    [CUINT]        'Convert VB6 expression to unsigned integer
    [WIDENING]     'Convert a type implicitly
    [NARROWING]    'Convert a type with explicit conversion
    [OUT]          '.NET 4.0 generic type

    [LEFT_SHIFT_EQUALS]    'Bitwise in-place left shift operator
    [RIGHT_SHIFT_EQUALS]   'Bitwise in-place right shift operator

    [POUND_DISABLE_TOKEN]  'Disables warning with CS number (VB comment)
    ''' <summary>
    ''' POUND_ENABLE_TOKEN is 208, the last keyword, leaving 209 to 300 free; a keyword list grown
    ''' past 300 would give a keyword the value 301 of DECIMAL_TOKEN, and Visual Basic would accept
    ''' the duplicate.
    ''' </summary>
    [POUND_ENABLE_TOKEN]   'Enable warning with CS number (VB comment)

#End Region

#Region "Non - Keywords"

    ''' <summary>
    ''' Literal kinds take 301 to 307, and the members after them continue implicitly up to
    ''' MULTI_LINE_LAMBDA_TOKEN at 323.
    ''' </summary>
    [DECIMAL_TOKEN] = 301
    [INTEGER_TOKEN]
    [HEX_TOKEN]
    [OCTAL_TOKEN]
    [DATE_TOKEN]
    [FLOATING_POINT_TOKEN]
    [CHARACTER_TOKEN]

    'processing status types
    [TYPE_NAME_TOKEN]
    [MAYBE_TYPE_NAME_TOKEN]
    [IDENTIFIER_REFERENCE_TOKEN]
    [STRING_TOKEN]
    [ATTRIBUTE_TOKEN]
    [ATTRIBUTE_END_TOKEN]
    [ATTRIBUTE_START_TOKEN]

    [BLANK_TOKEN]
    [COMMENT_TOKEN]

    [LINE_SPLIT_TOKEN]

    [XML_TOKEN]
    [XML_LINE_TOKEN]
    [XML_HOLE_START_TOKEN]
    [XML_HOLE_END_TOKEN]

    [LAMBDA_FUNCTION_TOKEN]

    [MULTI_LINE_LAMBDA_TOKEN]

#End Region

End Enum
