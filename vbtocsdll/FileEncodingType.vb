''' <summary>
''' File encoding choices: the default or one of six named text encodings.
''' </summary>
Public Enum FileEncodingType
    [Default]
    ASCII
    BigEndianUnicode
    Unicode
    UTF32
    UTF7
    UTF8
End Enum
