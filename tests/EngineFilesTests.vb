Imports vbtocs

''' <summary>
''' VBFile: reading a source file, the line splitters, the logical line tree and the file's C#.
''' </summary>
Public Class EngineFilesTests
    Implements IDisposable

    ''' <summary>
    ''' Captured when xUnit builds the class for a test, before any helper swaps in its own project;
    ''' Dispose puts it back so the shared ModMain.CurrentProject does not carry one test's project
    ''' into the next.
    ''' </summary>
    Private ReadOnly m_PreviousProject As VBProjectFile = ModMain.CurrentProject

    Public Sub Dispose() Implements IDisposable.Dispose
        ModMain.CurrentProject = m_PreviousProject
    End Sub

    ''' <summary>
    ''' Writes the lines to a uniquely named temporary .vb file, builds and parses a VBFile from it,
    ''' then deletes the file in Finally, even when Parse throws; whatever the returned VBFile needs
    ''' from its source must already be read when Parse returns.
    ''' </summary>
    Private Shared Function ParsedFile(ParamArray lines As String()) As VBFile
        Dim p As New VBScriptProject()
        p.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        ' The project becomes the global current project before parsing, so anything the parser
        ' reaches through ModMain sees this VS2019 project.
        ModMain.CurrentProject = p
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "EngineFilesTests_" & Guid.NewGuid.ToString("N") & ".vb")
        IO.File.WriteAllLines(path, lines)
        Try
            Dim f As New VBFile(path, p)
            f.Parse()
            Return f
        Finally
            IO.File.Delete(path)
        End Try
    End Function

    ''' <summary>
    ''' Casts to AggregateLogicalLine, so a line that cannot hold children makes this throw an
    ''' InvalidCastException instead of giving an empty list.
    ''' </summary>
    Private Shared Function Children(l As LogicalLine) As List(Of LogicalLine)
        Return CType(l, AggregateLogicalLine).LogicalLines.Contents.Cast(Of LogicalLine).ToList
    End Function

    <Fact>
    Public Sub SourceFileParsesIntoNestedLogicalLines()
        Dim f = ParsedFile("Imports System.Text",
                           "Namespace N",
                           "    Public Class C",
                           "        Private x As Integer = 1",
                           "        Public Sub M()",
                           "            If x > 0 Then",
                           "                x = 2",
                           "            End If",
                           "        End Sub",
                           "    End Class",
                           "End Namespace")
        Dim top = f.LogicalLines.Contents.Cast(Of LogicalLine).ToList
        Assert.IsType(Of ImportsLine)(top(0))
        ' The namespace line is the second top-level line; its children are searched for the one
        ' ClassLine, which must be the same instance the file keeps in ClassLines.
        Dim cls = Children(top(1)).Single(Function(l) TypeOf l Is ClassLine)
        Assert.Same(cls, f.ClassLines(0))
        Dim body = Children(cls)
        Assert.IsType(Of VariableDeclarationLine)(body(0))
        ' Walks from the class body to its one SubLine and then to that sub's one IfThenLine;
        ' Single fails if either occurs more than once.
        Dim ifLine = Children(body.OfType(Of SubLine).Single).OfType(Of IfThenLine).Single
        Assert.IsType(Of AssignmentLine)(Children(ifLine)(0))
        ' Only Sub M counts as a routine here; the field declaration does not.
        Assert.Equal(1, f.RoutineLineAbstractLines.ContentsCount)
    End Sub

    <Fact>
    Public Sub ContinuedLineJoinsAndColonLineSplits()
        Dim f = ParsedFile("Dim s As String = ""a"" & _",
                           "    ""b""",
                           "x = 1 : y = 2")
        ' The "_" goes, the blank before it and the next line as written stay.
        Assert.Equal({"Dim s As String = ""a"" &     ""b""", "x = 1", "y = 2"}, Enumerable.Range(0, f.LinesCount).Select(Function(i) f(i)).ToArray)
        ' A joined line maps to the physical line that ends it; both parts of a split line to theirs.
        Assert.Equal(2, f.OriginalLineNbr(1))
        Assert.Equal(3, f.OriginalLineNbr(2))
        Assert.Equal(3, f.OriginalLineNbr(3))
        ' After the split, each half of "x = 1 : y = 2" is classified on its own as an assignment.
        Assert.Equal({GetType(VariableDeclarationLine), GetType(AssignmentLine), GetType(AssignmentLine)},
                     f.LogicalLines.Contents.Select(Function(l) l.GetType).ToArray)
    End Sub

    <Fact>
    Public Sub FileConvertsToCSharpWithItsUsings()
        Dim f = ParsedFile("Imports System.Text",
                           "Public Class C",
                           "    Public Function F() As Integer",
                           "        Return 1",
                           "    End Function",
                           "End Class")
        f.ConvertToTargetLanguage()
        Dim sb As New Text.StringBuilder
        f.WriteTargetLinesTo(sb)
        ' The output is split on CRLF with empty entries dropped and each line trimmed, so
        ' indentation and blank lines do not affect the checks; only the using line's place as
        ' first is fixed.
        Dim lines = sb.ToString.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Trim).ToArray
        Assert.Equal("using System.Text;", lines(0))
        Assert.Contains("public int F()", lines)
        Assert.Contains("return 1;", lines)
    End Sub

    <Fact>
    Public Sub CodeUnderIfFalseIsWrittenCommentedOut()
        Dim f = ParsedFile("Public Class C",
                           "#If False Then",
                           "    Private x As Integer",
                           "#End If",
                           "    Private y As Integer",
                           "End Class")
        f.MarkDeadCode()
        f.ConvertToTargetLanguage()
        Dim sb As New Text.StringBuilder
        f.WriteTargetLinesTo(sb)
        Dim text = sb.ToString
        ' The line inside #If False keeps its VB text behind // while the live field beside it
        ' converts normally.
        Assert.Contains("//Private x As Integer", text)
        Assert.Contains("private int y;", text)
    End Sub

End Class
