' Converter object contract: kind tests plus target-language rendering with an optional qualifier,
' empty by default.
Option Strict On
Option Explicit On
Public Interface IVBConverterObject
    Function IsIdentifierToken() As Boolean
    Function IsTypeLine() As Boolean
    Function IsClassLine() As Boolean
    Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

End Interface
