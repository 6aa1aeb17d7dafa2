Imports System.CodeDom.Compiler
Imports vbtocs

''' <summary>
''' Compiler errors of the converted C#: the expression scanner the fixers use, the parser of
''' compiler output files, and a fix carried from a real compile (mcs through CSharpCodeProvider)
''' to the target line.
''' </summary>
Public Class CompilerErrorsTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "CompilerErrorsTests" & Guid.NewGuid.ToString("N"))
    Private ReadOnly m_Project As New VBProjectFile()
    Private ReadOnly m_File As New VBFile()
    Private m_DatabaseOpened As Boolean

    ''' <summary>
    ''' The settings file goes into the test folder, which Dispose deletes. The file is registered
    ''' under the key "FORM1.VB", so a results line naming Form1.cs, with or without a directory,
    ''' resolves to m_File.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ApplicationSettings.SettingsFileName = Path.Combine(m_Folder, "Settings.xml")
        m_Project.TargetDirectory = m_Folder & Path.DirectorySeparatorChar
        m_Project.VbFiles.Add("FORM1.VB", m_File)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' m_DatabaseOpened is set only after OpenDatabase succeeds, so tests that never open a
        ' database skip the close. CurrentProject is cleared before the database is closed.
        If m_DatabaseOpened Then
            ModMain.CurrentProject = Nothing
            CloseDatabase()
            ApplicationSettings.DatabaseLocation = ""
        End If
        ' The conversion makes the project folder the current directory.
        Environment.CurrentDirectory = Path.GetTempPath()
        ' The recursive delete removes the settings file, the database and any CS subfolder. On
        ' Windows it would fail if the current directory were still inside the folder, which is
        ' why the directory is reset on the line above.
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' A database of its own in the test's folder, closed again by Dispose.
    ''' </summary>
    Private Sub OpenDatabaseInFolder()
        ' The location ends with a separator, like the target directories set elsewhere. With
        ' IsSqlServer False, OpenDatabase uses a database file in this folder.
        ApplicationSettings.DatabaseLocation = m_Folder & Path.DirectorySeparatorChar
        ApplicationSettings.IsSqlServer = False
        Assert.True(OpenDatabase())
        m_DatabaseOpened = True
    End Sub

    <Fact>
    Public Sub ScannerSkipsStringsCharsAndNestedBrackets()
        ' Without a precedence the scan stops only at the top-level comma. The ',' and ')' inside
        ' the string "a,)b", the char ')', and the comma inside g[1, (2)] are all skipped, so the
        ' result ends just before ", y".
        Assert.Equal("f(""a,)b"", ')') + g[1, (2)]", ExpressionStartingAt("f(""a,)b"", ')') + g[1, (2)], y"))
        ' At Additive precedence, "*" binds tighter and is taken, while the "-" ends the scan. The
        ' leading space is kept in the result.
        Assert.Equal(" b * c", ExpressionStartingAt(" b * c - d", CSharpOperatorPrecedenceEnum.Additive))
        ' The cast and the member access belong to the unary operand, so the scan stops before " +
        ' 1".
        Assert.Equal("(int)x.Length", ExpressionStartingAt("(int)x.Length + 1", CSharpOperatorPrecedenceEnum.Unary))
        ' The text is a[1, ")"], b. Counting a, [, 1, comma, space, quote, ), quote and ] gives 9.
        ' The comma inside the brackets and the ')' inside the string do not end the argument.
        Assert.Equal(9, ArgLength("a[1, "")""], b"))
        Assert.Equal(CSharpOperatorPrecedenceEnum.Assignment, CSharpOperatorPrecedenceEndingAt("x = "))
        ' "Form1." is 6 characters, so the trailing dot is counted with the identifier.
        Assert.Equal(6, IdentifierLengthBackwards("x = Form1."))
    End Sub

    <Fact>
    Public Sub ResultsFilesOfCscMcsAndVbcAreParsed()
        Dim resultsFile As String = Path.Combine(m_Folder, "results.txt")
        ' The mix includes a banner line, a csc line with a full path, mcs lines quoted with
        ' backticks, a warning, an error with no file or position, and a summary line. Only the
        ' four "error" lines count, which gives NumberErrors 4 below.
        File.WriteAllLines(resultsFile, {
            "Microsoft (R) Visual C# Compiler version 3.11.0",
            "c:\out\Form1.cs(3,10): error CS0266: Cannot implicitly convert type 'long' to 'int'. An explicit conversion exists (are you missing a cast?)",
            "Form1.cs(4,5): error CS0103: The name `y' does not exist in the current context",
            "Form1.cs(6,22): error CS1061: Type `B' does not contain a definition for `Foo' and no extension method `Foo' of type `B' could be found. Are you missing an assembly reference?",
            "Form1.cs(5,9): warning CS0219: The variable `z' is assigned but its value is never used",
            "error CS2001: Source file `x.cs' could not be found",
            "Compilation failed: 4 error(s), 1 warnings"})
        Dim cs As New vbtocs.CompilerResults(resultsFile, m_Project, New TargetLanguageCompiler(m_Project))
        Assert.Equal(4, cs.NumberErrors)
        Dim e0 As CSharpCompilerError = cs.CompilerErrors.Contents(0)
        Assert.IsType(Of CompilerErrorCS0266)(e0)
        ' Line and column are read from "(3,10)". The c:\out\ directory does not stop the error
        ' from mapping to m_File.
        Assert.Equal({3, 10}, {e0.CompilerError.Line, e0.Column})
        Assert.Same(m_File, e0.VBFile)
        ' Words are counted from 0: Cannot, implicitly, convert, type, 'long', to, 'int'. The
        ' quotes around word 6 are stripped, but the trailing period stays.
        Assert.Equal("int.", e0.ErrorTextWord(6))
        ' Word 2 of "The name `y' does…" is `y'. Both the backtick and the closing apostrophe are
        ' removed.
        Assert.Equal("y", CType(cs.CompilerErrors.Contents(1), CSharpCompilerError).ErrorTextWord(2))
        ' The mcs wording is rewritten to the csc form. "Type `B'" becomes "'B'" and "accessible"
        ' is inserted.
        Assert.StartsWith("'B' does not contain a definition for 'Foo' and no accessible extension method", CType(cs.CompilerErrors.Contents(2), CompilerErrorCS1061).ErrorText)
        Dim e3 As CompilerErrorAbstract = cs.CompilerErrors.Contents(3)
        Assert.Equal("CS2001", e3.CompilerError.ErrorNumber)
        ' Even with no file or position the error is kept, and its backtick quote becomes an
        ' apostrophe.
        Assert.Equal("Source file 'x.cs' could not be found", e3.ErrorText)

        ' vbc gives only a line, "(3)", with no column. The blank line, the echoed source and the
        ' "~" marker after it are not counted as errors.
        File.WriteAllLines(resultsFile, {
            "c:\src\App\Form1.vb(3) : error BC30451: 'y' is not declared. It may be inaccessible due to its protection level.",
            "",
            "  Dim x As Integer = y",
            "                     ~"})
        Dim vb As New vbtocs.CompilerResults(resultsFile, m_Project, New VBLanguageCompiler(m_Project))
        Assert.Equal(1, vb.NumberErrors)
        Dim v0 As CompilerErrorAbstract = vb.CompilerErrors.Contents(0)
        Assert.Equal({"BC30451", "3"}, {v0.CompilerError.ErrorNumber, CStr(v0.CompilerError.Line)})
        Assert.StartsWith("'y' is not declared.", v0.ErrorText)
    End Sub

    <Fact>
    Public Sub CompileFixAndRecompileAConvertedFile()
        OpenDatabaseInFolder()
        ' Compiled, "int i = l;" gives CS0266 (long to int), and "return 1;" in a void method
        ' gives CS0127, which is left for the second pass.
        Dim p As VBProjectFile = CompiledProject({"class A {", "    void F() {", "        long l = 5;", "        int i = l;", "        return 1;", "    }", "}"})
        Dim f As VBFile = CType(p.VbFiles("FORM1.VB"), VBFile)
        Dim cast As CSharpCompilerError = p.CompilerErrors.Contents(0)
        Assert.IsType(Of CompilerErrorCS0266)(cast)
        Assert.Same(f.TargetLines(3), cast.TargetLine)
        Assert.True(p.Compiler.FixProject(False))
        ' The rewritten file holds the cast with one space after it, and the line is written
        ' without its indentation.
        Assert.Contains(vbCrLf & "int i = (int) l;" & vbCrLf, File.ReadAllText(f.CompleteTargetFileName()))
        Assert.Equal(ModFixMethod.FixMethod.CS0266_Cast, cast.FixMethod)

        ' The same error again on the fixed text: the cast is there, so nothing more is tried.
        Dim again As New CompilerErrorCS0266(New CompilerError(cast.CompilerError.FileName, 4, 15, "CS0266", cast.ErrorText), p)
        Assert.False(again.Fix())
        Assert.True(again.Refix)

        ' The error left has no fix; it is stored with the pass it came from.
        p.Compiler.CompileProject()
        ' After recompiling, only CS0127 is left.
        Assert.Equal("CS0127", CType(p.CompilerErrors.Contents(0), CompilerErrorAbstract).CompilerError.ErrorNumber)
        Assert.False(p.Compiler.FixProject(False))
        Assert.Equal("CS0127|2|5|        return 1;", ExecSqlReturnFirstString("select ErrorNumber || '|' || PassNbr || '|' || LineNbr || '|' || BeforeLineText from CompilerError"))
    End Sub

    ''' <summary>
    ''' A converted file of the given C# lines in a project of its own, compiled once by mcs.
    ''' </summary>
    Private Function CompiledProject(lines As String()) As VBProjectFile
        ' A minimal VB source is written so the VBFile has a real file behind it. The C# target
        ' goes into a CS subfolder. CurrentProject is set to the new project, and Dispose clears
        ' it again.
        Dim vbPath As String = Path.Combine(m_Folder, "Form1.vb")
        File.WriteAllText(vbPath, "Class A" & vbCrLf & "End Class" & vbCrLf)
        Dim p As New VBProjectFile()
        p.Directory = m_Folder & Path.DirectorySeparatorChar
        p.TargetDirectory = Path.Combine(m_Folder, "CS") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(p.TargetDirectory)
        ModMain.CurrentProject = p
        Dim f As New VBFile(vbPath, p)
        p.VbFiles.Add("FORM1.VB", f)
        ' The target lines are replaced by the given C# lines. SetPrevNext runs once all of them
        ' are in, and RewriteTargetLines then writes the .cs file that CompileProject compiles.
        f.TargetLines = New TargetLineCollection
        For Each s As String In lines
            f.TargetLines.Add(s)
        Next
        f.TargetLines.SetPrevNext()
        f.RewriteTargetLines()
        p.Compiler = New TargetLanguageCompiler(p)
        p.Compiler.CompileProject()
        Return p
    End Function

    <Fact>
    Public Sub DuplicateCaseLabelHasItsWholeSectionCommentedOut()
        OpenDatabaseInFolder()
        ' The second "case 1:" gives CS0152.
        Dim p As VBProjectFile = CompiledProject({"class A {", "    int F(int x) {", "        int s = 0;", "        switch (x) {",
            "            case 1:", "                s = 1;", "                break;",
            "            case 1:", "                s = 2;", "                break;",
            "            case 2:", "                s = 3;", "                break;",
            "        }", "        return s;", "    }", "}"})
        Dim dup As CSharpCompilerError = p.CompilerErrors.Contents(0)
        Assert.IsType(Of CompilerErrorCS0152)(dup)
        Assert.True(dup.Fix())
        Dim f As VBFile = dup.VBFile
        ' Indices 4 to 10 cover the first case 1 section, the duplicate section and "case 2:".
        ' Each line of the duplicate section gets "//" at column 0 with its indentation kept, and
        ' the neighbouring sections are untouched.
        Assert.Equal({"            case 1:", "                s = 1;", "                break;",
                      "//            case 1:", "//                s = 2;", "//                break;",
                      "            case 2:"},
                     Enumerable.Range(4, 7).Select(Function(i) CType(f.TargetLines(i), TargetLine).Text).ToArray())
    End Sub

    <Fact>
    Public Sub OverflowingCastWithNoSpaceIsWrappedInUnchecked()
        OpenDatabaseInFolder()
        ' 70000 is above short's maximum of 32767, so the constant cast gives CS0221.
        Dim p As VBProjectFile = CompiledProject({"class A {", "    short F() {", "        short s = (short)70000;", "        return s;", "    }", "}"})
        Dim mcsError As CSharpCompilerError = p.CompilerErrors.Contents(0)
        Assert.IsType(Of CompilerErrorCS0221)(mcsError)
        Dim line As TargetLine = mcsError.TargetLine
        ' csc puts the column on the cast's "(" (19), older compilers just after it (20).
        Dim onParen As New CompilerErrorCS0221(New CompilerError(mcsError.CompilerError.FileName, 3, 19, "CS0221", mcsError.ErrorText), p)
        ' In "        short s = (short)70000;" the "(" is the 19th character: 8 spaces, short,
        ' space, s, space, =, space, then "(".
        Assert.True(onParen.Fix())
        Assert.Equal("        short s = unchecked((short)70000);", line.Text)
        ' Fix changed the same TargetLine object that mcsError holds. The text is restored so the
        ' column-20 error works on the original line.
        line.Text = "        short s = (short)70000;"
        Dim afterParen As New CompilerErrorCS0221(New CompilerError(mcsError.CompilerError.FileName, 3, 20, "CS0221", mcsError.ErrorText), p)
        Assert.True(afterParen.Fix())
        Assert.Equal("        short s =  unchecked((short)70000);", line.Text)
    End Sub

End Class
