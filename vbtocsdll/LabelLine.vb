' Represents a logical line that starts with a label, meaning its first token ends in a colon.
' Match decides whether an undefined line is such a line, and Parse turns that first token into
' the LabelToken kept in Name. The remaining methods compare, quote or emit the label for C#,
' dropping its colon where needed.
Imports System
Imports System.Collections
Imports System.IO
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Windows.Forms


Public NotInheritable Class LabelLine
    Inherits NonAggregateLogicalLine
    Public Name As LabelToken

    Public TargetOfOnErrorGoto As Boolean
    Public OnErrorGotoLines As New ArrayList
    Public GotoLines As New ArrayList
    Public ResumeLines As New ArrayList

    Public ErrorHandlerLineRange As ErrorHandlerLineRange
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Marks the owning file as having label lines when the file is known.
        Dim vf = File
        If vf IsNot Nothing Then vf.HasLabelLines = True
    End Sub
    Public Overrides Function IsLabelLine() As Boolean
        Return True
    End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            ' "Retry:" matches; "Retry" does not.
            If Strings.Right(u.FirstLogicalToken().Value(), 1) = ":" Then Return True
            Return False
        End Get
    End Property
    Protected Overloads Overrides Function Parse() As Boolean
        TargetOfOnErrorGoto = False
        Name = New LabelToken(FirstLogicalToken)
        Return True
    End Function
    ''' <summary>
    ''' Ignores case and colons, so "retry" matches a label written as "RETRY:".
    ''' </summary>
    Public Function MatchesLabel(ByVal labelName As String) As Boolean
        Dim diskLabelName As String = Name.Value.ToUpper()
        Dim findLabelName As String = labelName.ToUpper()
        Dim diskLabelNameNoColon As String = Replace(diskLabelName, ":", "")
        Dim findLabelNameNoColon As String = Replace(findLabelName, ":", "")
        If diskLabelNameNoColon = findLabelNameNoColon Then Return True
        Return False
    End Function
    ''' <summary>
    ''' For the label Retry: this returns "Retry" with the quotes included.
    ''' </summary>
    Public Function LabelAsStringLiteral() As String
        Dim s As String = Name.ToTargetLanguage("")
        s = Replace(s, ":", "")
        s = Replace(s, ControlChars.Quote, "")
        Return ControlChars.Quote & s & ControlChars.Quote
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim labelToken = Name.ToTargetLanguage("")

        'convert labels to numbers
        If labelToken.Length > 0 AndAlso IsDigit(Left(labelToken, 1)) Then

            For Each tmp In ContainingLines()
                If tmp.IsNamedAggregateLogicalLine Then
                    labelToken = DirectCast(tmp, NamedAggregrateLogicalLine).ConvertNumberedLabel(labelToken)

                    Exit For
                End If
            Next


        End If


        Dim tocheck = NextSigificantLine
        If IsNothing(tocheck) = False Then
            ' A C# label must precede a statement, so a label directly before a closing brace,
            ' catch or else gets a dummy statement.
            If tocheck.IsAggregateClosureLine OrElse tocheck.IsCatchLine OrElse tocheck.IsElseLine Then
                labelToken += vbCrLf + "1.GetHashCode() ; //LorneRex note: C# requires an executable line here, so a dummy line was added."
            End If
        End If


        Return labelToken
    End Function
    ''' <summary>
    ''' For the label Retry: this returns goto Retry;.
    ''' </summary>
    Public Function GotoLineInCSharp() As String
        Dim s As String = Replace(Name.ToTargetLanguage(""), ":", "")
        Return "goto " & s & ";"
    End Function
End Class
