Imports vbtocs

''' <summary>
''' On Error GoTo in a converted project: the handler's lines, Return among
''' them, go in the catch block, and the function returns the try block's value.
''' </summary>
Public Class OnErrorConversionTests
    Implements IDisposable

    ' The project conversion tests' folder, database and project writer.
    Private ReadOnly m_Conversion As New ProjectConversionTests

    ''' <summary>
    ''' The ProjectConversionTests instance owns the folder and database, so disposing it removes
    ''' both.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_Conversion.Dispose()
    End Sub

    <Fact>
    Public Sub AnOnErrorGotoHandlersLinesStayInTheCatchBlock()
        ' WriteProject's result is passed to InsertOrFindProject with an undetermined version, and
        ' the project file is built from the returned id.
        Dim p As New VBProjectFile(InsertOrFindProject(m_Conversion.WriteProject("Form1.vb",
"Public Class Form1
    Inherits System.Windows.Forms.Form
    Private Function Lookup(ByVal key As String) As String
        On Error GoTo Handler
        Return Text.Substring(CInt(key))
Handler:
        Return ""none""
    End Function
    Public Function Div(ByVal a As Integer, ByVal b As Integer) As Integer
        On Error GoTo Handler
        Div = a \ b
        Exit Function
Handler:
        Div = -1
    End Function
End Class
"), VisualStudioVersionEnum.Undetermined), True)
        ' Runs in this order: keyword cache, problem scan, then conversion.
        p.PopulateKeywordCache()
        p.FindVBCodeProblems()
        p.DoConversion()
        ' Joining the cross-reference thread, when one was started, keeps the test from reading
        ' Form1.cs or counting errors while that thread may still run.
        If p.CrossReferenceFileThread IsNot Nothing Then p.CrossReferenceFileThread.Join()
        ' Collapsing every whitespace run to one space makes the checks independent of indentation
        ' and line breaks.
        Dim cs As String = Text.RegularExpressions.Regex.Replace(File.ReadAllText(Path.Combine(p.TargetDirectory, "Form1.cs")), "\s+", " ")
        ' Lookup: the Return under the label becomes a return inside catch, and CInt becomes
        ' int.Parse.
        Assert.Contains("try { return Text.Substring(int.Parse(key)); } catch { return ""none""; } }", cs)
        ' Div: the assignment to the function name becomes returnValue, the handler's Div = -1
        ' becomes return -1, and the value is returned after the try.
        Assert.Contains("try { returnValue = a / b; } catch { return -1; } return returnValue; }", cs)
        ' The generated project must also compile cleanly.
        Assert.Equal(0, p.NbrCompilerErrors())
    End Sub

    ' The try starts at the If, before the On Error line, so that line sets the handler variable.
    <Fact>
    Public Sub AnOnErrorGotoAfterTheTryStartSetsTheHandlerVariable()
        Dim prj As New VBScriptProject({"Public Class C",
                                        "    Public Function F(x As Integer) As Integer",
                                        "        If x > 0 Then",
                                        "            GoTo Work",
                                        "Handler:",
                                        "            F = -1",
                                        "            Exit Function",
                                        "Work:",
                                        "            On Error GoTo Handler",
                                        "            F = 10 \ x",
                                        "        End If",
                                        "    End Function",
                                        "End Class"})
        prj.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        ' DoConversion runs with ModMain.CurrentProject pointing at this project.
        ModMain.CurrentProject = prj
        prj.DoConversion()
        Dim cs As String = Text.RegularExpressions.Regex.Replace(prj.ConvertedText, "\s+", " ")
        ' errorHandler is declared before the try, and the try opens before the If that holds the
        ' On Error line.
        Assert.Contains("string errorHandler = null; try { if (x > 0) {", cs)
        ' The On Error line after the Work label becomes an assignment naming the handler.
        Assert.Contains("Work: errorHandler = ""Handler"";", cs)
    End Sub
End Class
