' Converts "End Using" into closing braces, pairing with the UsingLine named by ClosesLine.
' ToTargetLanguage reads the starting line's definitions and writes one closing brace for each of
' them.
Option Strict Off
Option Explicit On
Public Class EndUsingLine
    Inherits AggregateClosureLine
    ''' <summary>
    '''  End Using
    '''   Using d As New DisposeClass()
    '''     'code
    '''   End Using
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine As System.Type
        Get
            Return GetType(UsingLine)
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim lout As UsingLine
        lout = CType(StartingLine, UsingLine)
        Dim sb As New System.Text.StringBuilder
        ' When StartingLine is Nothing, the cast yields Nothing and a single brace is returned.
        If lout Is Nothing Then
            Return "}"
        End If
        ' For example, "Using a As X, b As Y" has two definitions, which gives two "}" lines, each
        ' followed by a line break.
        For Each d As UsingDefinition In lout.Definitions.Contents
            sb.Append("}").Append(vbCrLf)
        Next
        Return sb.ToString
    End Function
End Class
