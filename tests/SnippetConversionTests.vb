Imports System.CodeDom.Compiler
Imports System.Reflection
Imports vbtocs

''' <summary>
''' The snippet converter (frmSnippetConverter.ConvertVBStringToCSharp): pasted VB becomes formatted
''' C# that compiles (mcs through CSharpCodeProvider) and, called, gives what the VB gives (the VB
''' compiled by the vbc of the Roslyn package the engine references).
''' </summary>
Public Class SnippetConversionTests
    Implements IDisposable

    ''' <summary>
    ''' Covers a field initializer, constructor, property, If/ElseIf, Select Case with a value list,
    ''' For, For Each, Try/Catch and integer division. Take Describe(2): the loop makes total 3, and
    ''' 3 \ (2 - 2) raises the DivideByZeroException that the Catch handles.
    ''' </summary>
    Private Const ClassSnippet As String = "Public Class Calc
    Private _name As String
    Private _count As Integer = 3

    Public Sub New(ByVal name As String)
        _name = name
    End Sub

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Function Describe(ByVal n As Integer) As String
        Dim result As String = """"
        If n < 0 Then
            result = ""negative""
        ElseIf n = 0 Then
            result = ""zero""
        Else
            result = ""positive""
        End If
        Select Case n
            Case 1
                result = result & "" one""
            Case 2, 3
                result = result & "" few""
            Case Else
                result = result & "" many""
        End Select
        Dim total As Integer = 0 ' sum
        For i As Integer = 1 To n
            total = total + i
        Next
        Dim words As String() = {""a"", ""b""}
        For Each w As String In words
            result = result & w
        Next
        Try
            total = total \ (n - 2)
        Catch ex As DivideByZeroException
            result = result & "" caught""
        End Try
        Return _name & "": "" & result & "" "" & total.ToString() & "" "" & _count.ToString()
    End Function
End Class"

    ''' <summary>
    ''' Traced in VB: sb gives "ABCA", Mid gives "ell", Len gives 4, nums(2) is 2, and total is
    ''' 9+1+4 = 14. Result is therefore "ABCAell4214" and then "ABCAell4214 28". The ByRef parameter
    ''' is how Run reads it back.
    ''' </summary>
    Private Const ModuleSnippet As String = "Module TextTools
    Public Sub Build(ByRef result As String)
        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append(UCase(""abc""))
            .Append(Chr(65))
        End With
        Dim nums() As Integer = {3, 1, 2}
        Dim square As Func(Of Integer, Integer) = Function(x) x * x
        Dim twice As Func(Of Integer, Integer) = Function(x)
                                                     Return x * 2
                                                 End Function
        Dim total As Integer = 0
        For Each n As Integer In nums
            total += square(n)
        Next
        result = sb.ToString() & Mid(""hello"", 2, 3) & Len(""four"") & nums(2) & total
        result = $""{result} {twice(total)}""
    End Sub
End Module"

    ''' <summary>
    ''' Holds only the VB source and the DLL that vbc builds. The database lives elsewhere.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "SnippetConversionTests" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' The program has its database open while it converts, and knows the frameworks installed
    ''' (InitializeDllData). The file stays: the open connection is shared.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ModCommon.DetectDotNetFrameworkVersionsInstalled()
        ' A fixed folder outside m_Folder, because the database has to outlive the folder Dispose
        ' deletes. The path ends in a separator.
        ApplicationSettings.DatabaseLocation = Path.Combine(Path.GetTempPath(), "SnippetConversionTests") & Path.DirectorySeparatorChar
        ApplicationSettings.IsSqlServer = False
        ' If the database cannot be opened, the constructor fails and so does every test.
        Assert.True(ModOleDb.OpenDatabase())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The ASP.NET test turns this shared setting on, and it would otherwise affect the
        ' conversions in later tests.
        ApplicationSettings.ScriptIsAspNet = False
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' As frmSnippetConverter.ConvertVBStringToCSharp, with the editor's CRLF text.
    ''' </summary>
    Private Shared Function Convert(vb As String) As String
        ' Turning CRLF into LF and then every LF into CRLF makes mixed or LF-only text uniform
        ' before the split. For example, "a" CRLF "b" LF "c" gives three lines.
        Dim prj As New VBScriptProject(Split(vb.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf), vbCrLf))
        prj.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        prj.DoConversion()
        ' Trim drops the blank lines and spaces around the result, so an empty snippet compares
        ' equal to "".
        Return prj.ConvertedText.Trim
    End Function

    Private Shared Function Run(asm As Assembly) As String()
        ' Late binding through Object calls the same members by name on either the VB or the C#
        ' assembly. "c" is the constructor's name argument.
        Dim calc As Object = Activator.CreateInstance(asm.GetType("Calc"), "c")
        Dim results As New List(Of String)
        ' -1, 0 and 5 reach each If branch. 1, 2 and 5 reach each Case. 2 reaches the Catch, and 5
        ' divides normally, 15 \ 3 = 5.
        For Each n As Integer In {-1, 0, 1, 2, 5}
            results.Add(calc.Describe(n))
        Next
        calc.Name = "d"
        results.Add(calc.Describe(3))
        ' Invoke writes a ByRef argument back into the array, so args(0) holds the built string
        ' afterwards.
        Dim args As Object() = {""}
        asm.GetType("TextTools").GetMethod("Build").Invoke(Nothing, args)
        results.Add(CStr(args(0)))
        Return results.ToArray
    End Function

    <Fact>
    Public Sub ClassAndModuleSnippetsGiveFormattedCSharpThatRunsLikeTheVB()
        Dim cs1 As String = Convert(ClassSnippet)
        Dim cs2 As String = Convert(ModuleSnippet)

        ' default options: four spaces, braces on their own lines, case contents indented once;
        ' a comment stays at the end of its line
        Dim lines As String() = Split(cs1, vbCrLf)
        ' Finds the switch line and checks the four lines after it: the brace on its own line, the
        ' case label, and the indented body and break.
        Dim sw As Integer = Array.IndexOf(lines, "        switch (n)")
        Assert.Equal({"        {", "            case 1:", "                result = result + "" one"";", "                break;"}, lines.Skip(sw + 1).Take(4).ToArray)
        ' From "default:", three lines on is the brace that closes the switch. The declaration
        ' follows it directly, with its comment kept at the end of the line.
        Assert.Equal({"        }", "        int total = 0; // sum"}, lines.Skip(Array.IndexOf(lines, "            default:") + 3).Take(2).ToArray)
        ' the Convert... options (all on by default) turn the VB functions into .NET calls
        Assert.Contains("sb.Append(""abc"".ToUpper());", cs2)
        Assert.Contains("sb.Append((char) 65);", cs2)
        ' Mid's start of 2 is 1-based and becomes 1 for Substring, which is 0-based. The length of
        ' 3 is kept.
        Assert.Contains("""hello"".Substring(1, 3)", cs2)
        Assert.Contains("""four"".Length", cs2)
        Assert.Contains("Func<int, int> square = x => x * x;", cs2)
        ' with an option off Mid stays a VB call; braces may end the line
        ApplicationSettings.ConvertMidFunction = False
        ApplicationSettings.OpeningBraceOnNewLineForControlBlocks = False
        Try
            Dim cs3 As String = Convert(ModuleSnippet)
            Assert.Contains("Strings.Mid(""hello"", 2, 3)", cs3)
            Assert.Contains("        foreach (int n in nums) {" & vbCrLf & "            total += square(n);", cs3)
        Finally
            ApplicationSettings.ConvertMidFunction = True
            ApplicationSettings.OpeningBraceOnNewLineForControlBlocks = True
        End Try

        Dim csc As New Microsoft.CSharp.CSharpCodeProvider()
        Dim options As New CompilerParameters({"System.dll"}) With {.GenerateInMemory = True}
        ' Only cs1 and cs2, converted with the default options, are compiled. Warnings are
        ' allowed, and any error fails the test with its text.
        Dim compiled = csc.CompileAssemblyFromSource(options, "using System;" & vbCrLf & cs1 & vbCrLf & cs2)
        Assert.Empty(compiled.Errors.Cast(Of CompilerError).Where(Function(e) Not e.IsWarning).Select(Function(e) e.ToString))

        Dim vbFile As String = Path.Combine(m_Folder, "snippets.vb")
        File.WriteAllText(vbFile, ClassSnippet & vbCrLf & ModuleSnippet)
        ' Uses the NuGet packages folder from NUGET_PACKAGES, or the default one under the user
        ' profile when that is unset.
        Dim vbc As String = Path.Combine(If(Environment.GetEnvironmentVariable("NUGET_PACKAGES"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".nuget", "packages")),
                                         "microsoft.codedom.providers.dotnetcompilerplatform", "3.11.1", "tools", "Roslyn472", "vbc.exe")
        Dim vbDll As String = Path.Combine(m_Folder, "snippets.dll")
        ' Runs vbc under mono against mono's 4.8 reference assemblies. An exit code of 0 means the
        ' VB compiled.
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", $"""{vbc}"" /nologo /sdkpath:/usr/lib/mono/4.8-api /target:library /out:""{vbDll}"" ""{vbFile}""") With {.UseShellExecute = False})
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)

        ' Loading from bytes leaves the DLL file unlocked, so Dispose can delete the folder.
        Dim expected As String() = Run(Assembly.Load(File.ReadAllBytes(vbDll)))
        ' Describe(-1) gives "negative", then Case Else gives " many" and the loop adds "ab".
        ' total stays 0 and 0 \ -3 = 0, and _count is 3.
        Assert.Equal("c: negative manyab 0 3", expected(0))
        ' The C# must give every result the VB gives, in the same order.
        Assert.Equal(expected, Run(compiled.CompiledAssembly))
    End Sub

    <Fact>
    Public Sub AJoinOnTwoKeysWithOtherNamesCompiles()
        ' The join keys have different names on each side (X with A, Y with B); only compiling the
        ' C# is checked.
        Dim cs As String = Convert("Public Class P
    Public X As Integer
    Public Y As Integer
End Class
Public Class Q
    Public A As Integer
    Public B As Integer
End Class
Public Class Finder
    Public Function Matches(ByVal ps As System.Collections.Generic.List(Of P), ByVal qs As System.Collections.Generic.List(Of Q)) As Object
        Dim r = From p In ps Join q In qs On p.X Equals q.A And p.Y Equals q.B Select p
        Return r
    End Function
End Class")
        Dim csc As New Microsoft.CSharp.CSharpCodeProvider()
        ' System.Core is needed for the query operators.
        Dim options As New CompilerParameters({"System.dll", "System.Core.dll"}) With {.GenerateInMemory = True}
        Dim compiled = csc.CompileAssemblyFromSource(options, "using System.Linq;" & vbCrLf & cs)
        Assert.Empty(compiled.Errors.Cast(Of CompilerError).Where(Function(e) Not e.IsWarning).Select(Function(e) e.ToString))
    End Sub

    <Fact>
    Public Sub AspNetScriptBlockIsConvertedInsideThePage()
        ' Dispose turns this off again.
        ApplicationSettings.ScriptIsAspNet = True
        Dim page As String = Convert("<%@ Page Language=""VB"" %>
<script runat=""server"">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsPostBack Then
            lblMessage.Text = ""Hello"" & "" world""
        End If
    End Sub
</script>
<asp:Label ID=""lblMessage"" runat=""server"" />")
        ' Blank lines are dropped before comparing. The directive's language changes and the
        ' markup outside the script block is copied. The code inside the block is converted and
        ' indented from the block's start.
        Dim lines As String() = Split(page, vbCrLf).Where(Function(l) l.Trim <> "").ToArray
        Assert.Equal({"<%@ Page Language=""C#"" %>", "<script runat=""server"">",
                      "protected void Page_Load(object sender, EventArgs e)", "{", "    if (!IsPostBack)", "    {",
                      "        lblMessage.Text = ""Hello"" + "" world"";", "    }", "}",
                      "</script>", "<asp:Label ID=""lblMessage"" runat=""server"" />"}, lines)
    End Sub

    <Fact>
    Public Sub CodeThatBeginsWithABlockIsIndented()
        ' Clears formatter state that earlier conversions may have left.
        ModFormatCSharpLines.ClearFormatting()
        ' Text that starts with a brace still has its body indented by four spaces. Every line,
        ' the last too, ends in CRLF.
        Assert.Equal("{" & vbCrLf & "    int x = 1;" & vbCrLf & "}" & vbCrLf, ModFormatCSharpLines.FormatCSharpLines({"{", "int x = 1;", "}"}))
    End Sub

    <Fact>
    Public Sub SnippetEndingInsideAnInterpolatedStringFinishes()
        ' The snippet stops inside an unterminated interpolated string. A background thread lets a
        ' hang fail the test after 30 seconds instead of keeping the process alive.
        Dim worker As New Threading.Thread(Sub() Convert("Module M" & vbCrLf & "    Sub S()" & vbCrLf & "        Dim t As String = $""abc")) With {.IsBackground = True}
        worker.Start()
        Assert.True(worker.Join(30000))
    End Sub

    <Fact>
    Public Sub EmptySnippetGivesNothingAndOneOverTheTrialLimitIsRefused()
        Assert.Equal("", Convert(""))

        ' the engine stops before converting, so there is no C# at all
        Dim big As String = "Module M" & vbCrLf & String.Join(vbCrLf, Enumerable.Range(0, ModCommon.TrialLines).Select(Function(i) $"    Dim x{i} As Integer")) & vbCrLf & "End Module"
        Dim prj As New VBScriptProject(Split(big, vbCrLf))
        prj.DoConversion()
        ' The refusal applies in trial mode, which this assert confirms is in force.
        Assert.True(ModCommon.IsTrialVersion)
        Assert.True(String.IsNullOrEmpty(prj.ConvertedText))
    End Sub

End Class
