' Handles an #ExternalChecksum directive line, which has no C# counterpart, by copying its text
' into the output as a single-line comment.
Option Strict Off
Option Explicit On
Public Class ExternalChecksumLine
    Inherits NonAggregateLogicalLine


    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "// " & Text
    End Function


End Class
