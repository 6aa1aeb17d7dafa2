Imports vbtocs

''' <summary>
''' LogicalLine and the line and token classes: what the classifiers build from a VB line, the
''' links between lines, implicit continuation and the C# of the line kinds.
''' </summary>
Public Class EngineLinesTests

    Private Shared Function ParsedFile(ParamArray lines As String()) As VBFile
        Dim p As New VBScriptProject()
        p.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        ModMain.CurrentProject = p
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "EngineLinesTests_" & Guid.NewGuid.ToString("N") & ".vb")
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
    ''' Returns the first logical line anywhere in the file whose trimmed text equals the given
    ''' text; First throws when nothing matches, and with duplicates only the earliest is found.
    ''' </summary>
    Private Shared Function Line(f As VBFile, text As String) As LogicalLine
        Return f.AllLogicalLines.Contents.Cast(Of LogicalLine).First(Function(l) l.Text.Trim = text)
    End Function

    <Fact>
    Public Sub LinesKnowTheirContainersAndNeighbours()
        Dim f = ParsedFile("Namespace N",
                           "    Public Class C",
                           "        Public Sub M()",
                           "            Select Case x",
                           "                Case 1",
                           "                    With y",
                           "                        .Z = 1",
                           "                    End With",
                           "            End Select",
                           "        End Sub",
                           "    End Class",
                           "End Namespace")
        ' The parent chain from .Z runs through With, Case, Select Case, Sub M and Class C to
        ' Namespace N, and each containment query below walks up it.
        Dim inner = Line(f, ".Z = 1")
        Assert.IsType(Of AssignmentLine)(inner)
        Assert.IsType(Of WithLine)(inner.Parent)
        Assert.Same(Line(f, "Select Case x"), inner.ContainingSelectLine)
        Assert.Same(Line(f, "Public Sub M()"), inner.ContainingRoutineLine)
        ' With Nothing the search reaches Class C; passing the Sub M line instead makes the same
        ' query return Nothing.
        Assert.Same(Line(f, "Public Class C"), inner.ContainingClassLine(Nothing))
        Assert.Null(inner.ContainingClassLine(Line(f, "Public Sub M()")))
        Assert.Equal("N", inner.CurrentNamespace)
        Assert.Equal("N.C", Line(f, "Public Class C").FullyQualifiedName)
        ' The next logical line after a block opener is its first child, not the line after its
        ' end.
        Assert.Same(inner, Line(f, "With y").NextLogicalLine)
        ' The With line's previous significant line is the Case 1 line that holds it.
        Assert.Same(Line(f, "Case 1"), inner.Parent.PreviousSigificantLine)
    End Sub

    <Fact>
    Public Sub ANamespacePrefixLeavesOutTheNamespacesTheCallerIsIn()
        Dim f = ParsedFile("Namespace N",
                           "    Public Class A",
                           "    End Class",
                           "    Namespace Inner",
                           "        Public Class B",
                           "        End Class",
                           "    End Namespace",
                           "End Namespace")
        Dim a = Line(f, "Public Class A").ContainingNamespaceLines
        Dim b = Line(f, "Public Class B").ContainingNamespaceLines
        ' The first argument is the caller's namespaces. From B in N.Inner, A in N needs no prefix
        ' because N is already open to the caller; from A in N, B needs "Inner", the part of
        ' N.Inner that A is not in.
        Assert.Equal("", ModMain.NamespacePrefix(b, a))
        Assert.Equal("Inner", ModMain.NamespacePrefix(a, b))
    End Sub

    <Fact>
    Public Sub QueryWordsContinueALineOnlyInsideAQuery()
        Dim f = ParsedFile("Public Sub M()",
                           "    Dim q = From a In b",
                           "            Where a > 1",
                           "            Select a",
                           "    If q Is Nothing Then",
                           "    End If",
                           "    Select Case 1",
                           "    End Select",
                           "End Sub")
        ' Where and Select continue the Dim only while the query is open, so nine physical lines
        ' give seven logical ones and the later Select Case stays its own SelectLine.
        Dim kinds = f.AllLogicalLines.Contents.Select(Function(l) l.GetType.Name).ToArray
        Assert.Equal({"SubLine", "VariableDeclarationLine", "IfThenLine", "EndIfLine", "SelectLine", "EndSelectLine", "EndSubLine"}, kinds)
    End Sub

    <Fact>
    Public Sub SnippetLinesConvertToCSharp()
        Dim cs = ConvertedLines("Public Class C",
                                "    Public Sub M(n As Integer)",
                                "        Select Case n",
                                "            Case 1",
                                "                n = 2",
                                "            Case Else",
                                "                n = 3",
                                "        End Select",
                                "        AddHandler Me.Disposed, AddressOf M2",
                                "        Dim b = &B101",
                                "    End Sub",
                                "End Class")
        ' Finds the switch header, then takes the eight lines after it: the brace, each case label
        ' with its converted statement and a closing break, Case Else as default, and the closing
        ' brace.
        Dim i = Array.IndexOf(cs, "switch (n)")
        Assert.Equal({"{", "case 1:", "n = 2;", "break;", "default:", "n = 3;", "break;", "}"}, cs.Skip(i + 1).Take(8).ToArray)
        ' AddHandler becomes a += on the event, with Me written as this and AddressOf dropped.
        Assert.Contains("this.Disposed += M2;", cs)
        ' Only the end of the line is checked, so the type chosen for b does not matter; &B101
        ' keeps its binary form as 0b101.
        Assert.Contains(cs, Function(s) s.EndsWith(" b = 0b101;"))
    End Sub

    <Fact>
    Public Sub CustomAddHandlerWithoutByValKeepsItsParameterType()
        Dim f = ParsedFile("Public Class Shop",
                           "    Public Custom Event Sold As EventHandler",
                           "        AddHandler(value As EventHandler)",
                           "        End AddHandler",
                           "        RemoveHandler(value As EventHandler)",
                           "        End RemoveHandler",
                           "        RaiseEvent(sender As Object, e As EventArgs)",
                           "        End RaiseEvent",
                           "    End Event",
                           "End Class")
        ' An accessor parameter written without ByVal still keeps its declared EventHandler type
        ' rather than an inferred one.
        Dim add = CType(Line(f, "AddHandler(value As EventHandler)"), CustomAddRemoveHandlerLine)
        Assert.False(add.IsInferredType)
        Assert.Equal("EventHandler", add.TypeName.Value)
    End Sub

    Private Shared Function ConvertedLines(ParamArray vb As String()) As String()
        ' Runs a full conversion of the given lines as a script project and returns the non-empty
        ' output lines trimmed, so matches ignore indentation.
        Dim prj As New VBScriptProject(vb)
        prj.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        ModMain.CurrentProject = prj
        prj.DoConversion()
        Return prj.ConvertedText.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Trim).ToArray
    End Function

    <Fact>
    Public Sub OctalLiteralKeepsItsValue()
        Dim cs = ConvertedLines("Public Class C",
                                "    Public Sub M()",
                                "        Dim o = &O17",
                                "    End Sub",
                                "End Class")
        ' &O17 is octal, 1 × 8 + 7 = 15, so the C# must carry 15.
        Assert.Contains(cs, Function(s) s.EndsWith(" o = 15;"))
    End Sub

    <Fact>
    Public Sub CompoundAssignmentOfASingleToAStringParsesAsFloat()
        Dim cs = ConvertedLines("Public Class C",
                                "    Public Sub M(s As String, f As Single)",
                                "        s *= f",
                                "    End Sub",
                                "End Class")
        ' String s times Single f: s is parsed as a float, multiplied, and the product converted
        ' back to a string for the assignment.
        Assert.Contains("s = System.Convert.ToString(float.Parse(s) * f);", cs)
    End Sub

    ' Only the default is asked for: a whole VS2003 conversion would leave VS2003 state behind
    ' for the tests that follow.
    <Fact>
    Public Sub NothingForATimeSpanInAVS2003ProjectIsItsDefault()
        Dim previous As VBProjectFile = ModMain.CurrentProject
        Dim prj As New VBScriptProject()
        prj.VisualStudioVersion = VisualStudioVersionEnum.VS2003
        ModMain.CurrentProject = prj
        ' Finally restores the previous project even when the assertion fails.
        Try
            Assert.Equal("new System.TimeSpan()", ModMain.DefaultValueForType("System.TimeSpan"))
        Finally
            ModMain.CurrentProject = previous
        End Try
    End Sub

    <Fact>
    Public Sub TargetLineReplaceReplacesAdjacentHits()
        ' Both adjacent "[,]" go in one call; in "x  .y" one replacement leaves "x .y", which
        ' holds another hit, so the result "x.y" shows hits made by a replacement are replaced
        ' too.
        Assert.Equal("a", ModMain.TargetLineReplace("a[,][,]", "[,]", ""))
        Assert.Equal("x.y", ModMain.TargetLineReplace("x  .y", " .", "."))
    End Sub

    <Fact>
    Public Sub AsNewPropertyWithParenthesesKeepsItsConstructorArguments()
        Dim cs = ConvertedLines("Public Interface IQ", "Property Q As List(Of String)", "End Interface",
                                "Public Class C", "Implements IQ",
                                "    Public Property Buffer() As New System.Text.StringBuilder(""abc"")",
                                "    Public Property Names() As New List(Of String)",
                                "    Public Property Items As New List(Of String)(10)",
                                "    Public Property Q As New List(Of String) Implements IQ.Q",
                                "End Class")
        ' Parentheses after the name with As New give a backing field initialised with the
        ' constructor's arguments; an empty pair gives an empty call, as for Names.
        Assert.Contains("private System.Text.StringBuilder _Buffer = new System.Text.StringBuilder(""abc"");", cs)
        Assert.Contains("private List<string> _Names = new List<string>();", cs)
        ' Items, with no parentheses after its name, becomes an auto-property.
        Assert.Contains("public List<string> Items {get; set;}", cs)
        ' Q, which implements IQ.Q, gets its new List through an assignment rather than a field
        ' initializer.
        Assert.Contains("Q =  new List<string>();", cs)
    End Sub

    <Fact>
    Public Sub AProtectedNestedClassRaisesAPrivateBaseAndLeavesAPublicOne()
        Dim cs = ConvertedLines("Public Class Base",
                                "End Class",
                                "Public Class Outer",
                                "    Private Class Hidden",
                                "    End Class",
                                "    Protected Class A",
                                "        Inherits Base",
                                "    End Class",
                                "    Protected Class B",
                                "        Inherits Hidden",
                                "    End Class",
                                "End Class")
        Assert.Contains("public class Base", cs)
        ' Hidden is raised from private to protected so protected B may derive from it, since C#
        ' needs a base class at least as accessible as the class; public Base is left as it is.
        Assert.Contains("protected class Hidden", cs)
    End Sub

End Class
