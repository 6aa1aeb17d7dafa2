' Converts a VB project to the target language and links each VB Handles clause to an event hookup
' in the generated code. For Windows code, a clause is attached to the assignment lines that
' create the handled object; for web pages, it becomes an On<Event>="<sub>" attribute on the
' matching control id. ConvertToTargetLanguage is the main sequence: it converts web-backed files,
' the project file and each VB file, then compiles and runs correction passes through the shared
' Compiler. After that it formats the code, recompiles, updates note line numbers and statistics,
' and starts a background thread for the cross-reference files. Progress tasks are opened and
' closed in pairs through PctDoneComputer.
Imports System.Collections.Generic
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml
Imports vbtocs.ApplicationSettings
Imports vbtocs.ModCommon
Imports vbtocs.ModDatabaseCommon
Imports vbtocs.ModMain
Imports vbtocs.ModOleDb

Partial Public Class VBProjectFile
    Inherits VBFileObject

    '   The complete directory where the target files are located

    '   Attributes in the assembly file that should be fixed up at the end

    '   Fix up the handles clause events
    Protected Overridable Sub ProcessWinHandlesClause(ByVal h As HandlesClauseToken)
        ' The definition of the clause's first term (for example the control in "Button1.Click")
        ' is used to find the lines that create the object. When it is Nothing, no event handler
        ' line is added.
        Dim definition As IIdentifierDefinition

        Try
            definition = h.Terms(0).Definition
            ' Starts True, and becomes False once any examined assignment line is in designer
            ' code. It then stays False for every later handler line added in this call.
            Dim makePublic As Boolean = True
            If definition IsNot Nothing Then

                '   Check if it handles the current class
                Dim classLine As ClassLine = h.Terms(0).Token.LogicalLine().ContainingClassLine(Nothing)
                ' A Handles MyBase clause has no field to search. Only the first assignment line
                ' in the class's InitializeComponent sub gets the handler line, because the loop
                ' exits after one pass. If the sub has no assignment lines, nothing is added.
                If h.Terms(0).TermUpper = "MYBASE" Then
                    Dim subLine As SubLine = classLine.InitializeComponentSubLine()
                    If subLine IsNot Nothing Then
                        For Each line As AssignmentLine In subLine.AllAssignmentLines().Contents
                            If line.IsInDesigner() Then
                                makePublic = False
                            End If
                            line.EventHandlerLines.Add(h.AddEventHandlerLine(line, False, makePublic))
                            ChangeHandlesEventHandlerVisibility(line, h)
                            Exit Sub
                        Next
                    End If
                Else
                    ' Counts the handler lines added by the search through the definition's
                    ' references. When this stays 0, the two later searches are tried in order.
                    Dim fixCount As Integer = 0
                    For Each t As Term In definition.References.Contents
                        ' Only references that are the last term of an assignment line count, so
                        ' "Button1 = New Button()" qualifies when the term is on the left side.
                        If t.Token.LogicalLine().IsAssignmentLine() AndAlso t.IsLastTerm() Then
                            Dim line As AssignmentLine = t.Token.LogicalLine()
                            If line.IsInDesigner() Then
                                makePublic = False
                            End If
                            ' Requires the left side to be exactly this one token and the
                            ' converted right side not to be "null". This skips lines such as
                            ' "Button1 = Nothing". The line's class must also not be one that the
                            ' handler's class is a subclass of.
                            If classLine IsNot Nothing AndAlso Not classLine.IsSubClassOf(line.ContainingClassLine(Nothing)) _
                                    AndAlso line.LeftSideTokens.ContentsCount = 1 _
                                    AndAlso line.LeftSideTokens.Contents(0) Is t.Token AndAlso line.RightSideTokens.ToTargetLanguage("") <> "null" Then
                                line.EventHandlerLines.Add(h.AddEventHandlerLine(line, False, makePublic))
                                ChangeHandlesEventHandlerVisibility(line, h)
                                fixCount += 1
                            End If

                        End If
                    Next
                    ' Second search: lines that assign a New instance of the handler's own class.
                    ' The right side must be exactly two tokens, with New first and this class
                    ' name token last, as in "x = New MyForm". These handler lines are added with
                    ' True as the second argument.
                    If fixCount = 0 AndAlso classLine IsNot Nothing Then
                        '   Check to see if the handles uses the Name property of a control.
                        '   This property isn't available in C#.
                        Dim ctl As Token
                        For Each ctl In ClassNameTokensMatching(classLine.Name).Contents
                            Dim t As Term
                            Dim classNameToken As ClassNameToken = ctl
                            For Each t In classNameToken.References.Contents
                                If t.Token.LogicalLine().IsAssignmentLine() AndAlso t.IsLastTerm() Then
                                    Dim line As AssignmentLine = t.Token.LogicalLine()
                                    If line.IsInDesigner() Then
                                        makePublic = False
                                    End If
                                    If line.LeftSideTokens.ContentsCount = 1 _
                                            AndAlso line.RightSideTokens.ContentsCount = 2 _
                                            AndAlso line.RightSideTokens.FirstLogicalToken.IsNewToken() _
                                            AndAlso line.RightSideTokens.LastLogicalToken Is t.Token Then
                                        '   Mark this line as the event handler line
                                        line.EventHandlerLines.Add(h.AddEventHandlerLine(line, True, makePublic))
                                        ChangeHandlesEventHandlerVisibility(line, h)
                                        fixCount += 1
                                    End If

                                End If
                            Next
                        Next
                    End If
                    ' Last search: the first InitializeComponent assignment line whose file name
                    ' does not match the pattern "*.g.i.vb". It adds at most one handler line and
                    ' then exits.
                    If fixCount = 0 AndAlso classLine IsNot Nothing Then
                        Dim subLine As SubLine = classLine.InitializeComponentSubLine()
                        If subLine IsNot Nothing Then
                            For Each line As AssignmentLine In subLine.AllAssignmentLines().Contents
                                If line.IsInDesigner() Then
                                    makePublic = False
                                End If
                                If line.File Is Nothing _
                                        OrElse Not line.File().FileName() Like "*.g.i.vb" Then
                                    line.EventHandlerLines.Add(h.AddEventHandlerLine(line, False, makePublic))
                                    ChangeHandlesEventHandlerVisibility(line, h)
                                    Exit Sub
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception is passed to ModMain.HandleException, so the remaining Handles clauses
            ' can still be processed.
            ModMain.HandleException(Me, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Adjusts the visibility of the handler sub so the class holding the hookup line can reach it.
    ''' When no visibility is given, the sub is made public. If the hookup line is in a class whose
    ''' direct superclass is the handler's class, Protected is kept and Private becomes Protected.
    ''' Any other visibility, or a hookup line in an unrelated class, becomes public. If both lines
    ''' are in the same class, the modifiers stay as they are.
    ''' </summary>
    Private Sub ChangeHandlesEventHandlerVisibility(ByVal assignLine As AssignmentLine, ByVal h As HandlesClauseToken)
        Dim subLine As LogicalLine = h.LogicalLine()
        If subLine.IsRoutineLineAbstract() Then
            Dim modifiers As ModifierTokenCollection =
                    CType(subLine, RoutineLineAbstract).Modifiers

            If modifiers IsNot Nothing Then
                modifiers.ForcePublicIfNoVisibilitySpecified()
                If Not modifiers.IsPublic() Then
                    Dim classLine As ClassLine = subLine.ContainingClassLine(Nothing)
                    If classLine IsNot Nothing Then
                        Dim assignLineClass As ClassLine = assignLine.ContainingClassLine(Nothing)
                        If assignLineClass IsNot Nothing _
                                AndAlso assignLineClass IsNot classLine Then
                            ' Only the direct Superclass is compared, so a grandchild class goes
                            ' through the ForcePublic path.
                            Dim sc As IClassDefinition = assignLineClass.Superclass
                            If sc IsNot Nothing AndAlso sc.IsClassLine() _
                                    AndAlso CType(sc, ClassLine) Is classLine Then
                                If modifiers.IsProtected() Then
                                    Exit Sub
                                End If
                                If modifiers.IsPrivate Then
                                    modifiers.ForceProtected()
                                    Exit Sub
                                End If
                            End If
                            modifiers.ForcePublic()
                        End If
                    End If
                End If
            End If

        End If
    End Sub


    '   Fix up the handles clause events
    Protected Overridable Sub ProcessWebHandlesClause(ByVal h As HandlesClauseToken)
        Try
            ' The handler sub is the logical line that holds the clause's first term. Clauses on
            ' anything other than a SubLine are ignored.
            Dim subLine As LogicalLine = h.Terms(0).Token.LogicalLine()
            If Not subLine.IsSubLine() Then
                Exit Sub
            End If
            Dim fcnName As String = CType(subLine, SubLine).Name.Value
            Dim fileName As String = h.File.FileName.ToUpper()
            ' Mid is 1-based, so starting at Directory.Length + 2 skips the directory and one
            ' separator character. Then the last three characters are removed. For example, with
            ' Directory "C:\web" (length 6), the name "C:\web\Default.aspx.vb" becomes
            ' "Default.aspx.vb" and then "Default.aspx".
            fileName = Mid(h.File.FileName, Directory.Length + 2)
            If fileName.Length > 3 Then
                fileName = Left(fileName, fileName.Length - 3)
            End If
            ' The clause value must have exactly two dot-separated parts, control id and event.
            ' For example, "Button1.Click" gives "Button1" and "Click", and a value with more dots
            ' is ignored.
            Dim fields() As String = h.Value.Split(CType(".", Char))
            If fields.Length <> 2 Then
                Exit Sub
            End If
            Dim webFile As WebFile
            ' Web files and control ids are looked up by upper-cased keys, so the match ignores
            ' case.
            If WebFiles.ContainsKey(fileName.ToUpper()) Then
                webFile = CType(WebFiles(fileName.ToUpper()), WebFile)
                If webFile.ControlIds.ContainsKey(fields(0).ToUpper()) Then
                    Dim al As ArrayList = CType(webFile.ControlIds(fields(0).ToUpper()), ArrayList)
                    ' Builds an attribute such as OnClick="Button1_Click". It is added to the
                    ' control's list only if no entry equals it case-insensitively, so repeated
                    ' clauses add no duplicates.
                    Dim id As String = "On" & fields(1) & "=""" & fcnName & """"
                    Dim match As Boolean = False
                    For Each s As String In al
                        If s.ToUpper() = id.ToUpper() Then
                            match = True
                        End If
                    Next
                    If Not match Then
                        al.Add(id)
                    End If
                End If
            End If
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    '   Flag code as having been commented out if it contains a single
    '       conditional compling statement and false.
    Private Sub MarkDeadCode()
        Try
            If LogDiagnostics Then
                WriteDiagnosticLine("Project", "MarkDeadCode")
            End If

            ' Dead-code marking is done by each VBFile, and only when the CommentOutDeadCode
            ' setting is on.
            If CommentOutDeadCode Then
                For Each vbFile As VBFile In VbFiles.Values
                    vbFile.MarkDeadCode()
                Next
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    '   Convert the project file
    Protected Overridable Sub ConvertToTargetLanguage()
        Try
            If LogDiagnostics Then
                WriteDiagnosticLine("Project", "ConvertToTargetLanguage")
            End If

            StatusMessage("Converting to " & TargetLanguageName)

            ' Each StartNextTask below is paired with an EndTask, and each pair advances the
            ' progress shown to the user by one task.
            PctDoneComputer.StartNextTask()

            '   Remove any web files that have been converted to the target language.
            '   Save the name of the removed file so that we don't convert the file twice.
            Dim removedFiles As New ArrayList
            ' A web file with an attached VB file is converted here first. Its target lines are
            ' rendered to text and parsed back into the web file. The upper-cased short file name
            ' is collected so that file can be taken out of VbFiles once the loop ends.
            For Each webFile As WebFile In WebFiles.Values
                Dim vbFile As VBFile = webFile.vbFile
                If vbFile IsNot Nothing Then
                    vbFile.ConvertToTargetLanguage()
                    Dim sb As New System.Text.StringBuilder
                    vbFile.WriteTargetLinesTo(sb)
                    Dim convertedCode As String = sb.ToString()
                    webFile.ParseCSharpCode(convertedCode)
                    removedFiles.Add(vbFile.FileNameWithoutDirectory.ToUpper())
                End If
            Next webFile
            For Each fileName As String In removedFiles
                VbFiles.Remove(fileName)
            Next fileName


            Dim backCount As Integer = NonVbFiles.Count
            Dim vbCount As Integer = VbFiles.Keys.Count

            ' The thread-safe object provider is added for every project except VS2003 ones,
            ' including when CurrentProject is Nothing.
            If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2003() Then

                '   Add the threadsafeobjectprovider class for vs2010
                AddThreadSafeObjectProvider()
            End If

            ' The project file is converted before the per-file pass, and all of it comes before
            ' the first compile.
            ConvertProjectFile()

            PctDoneComputer.EndTask()

            PctDoneComputer.StartNextTask()

            MainCreated = False


            ConvertWebFiles()


            ' ConvertToTargetLanguageComplete runs only for the VB files still in VbFiles, which
            ' by now excludes the web-backed ones.
            For Each vbFile As VBFile In VbFiles.Values
                StatusMessage("Converting File: " & vbFile.FileNameWithoutDirectory)
                vbFile.ConvertToTargetLanguageComplete()
            Next


            PctDoneComputer.EndTask()

            PctDoneComputer.StartNextTask()

            StatusMessage("Making Final Corrections")

            '   Compile the code
            Dim errorHash As New Hashtable
            ' A new TargetLanguageCompiler is created for each conversion, and the later compile
            ' and correction loops use it.
            Compiler = New TargetLanguageCompiler(Me)
            Compiler.CompileProject()
            If LanguageCompilerAbstract.CompilerResults IsNot Nothing AndAlso Not errorHash.Contains(LanguageCompilerAbstract.CompilerResults.Signature()) Then
                errorHash.Add(LanguageCompilerAbstract.CompilerResults.Signature(), 1)
            End If

            PctDoneComputer.EndTask()

            PctDoneComputer.StartNextTask()

            ' Starts at 1 to count the compile just done. For example, with CompilerPasses = 5,
            ' FixProject(False) can lead to recompiles at counts 2, 3 and 4. When it returns True
            ' again, the count reaches 5 and the loop exits without compiling.
            Dim nbrCompilerErrors As Integer = 1
            ' The renamed-variable table for CS0128 errors is replaced with a new empty table
            ' before the correction passes.
            CompilerErrorCS0128.VariablesRenamed = New Hashtable
            If FixCompilerErrors Then
                Do While Compiler.FixProject(False)
                    nbrCompilerErrors += 1
                    If nbrCompilerErrors >= CompilerPasses Then
                        RaiseConversionEvent(ConversionEventType.MaxCompilesReached, Me, CompilerPasses, "Max Compiles of " & CompilerPasses & " Reached")
                        Exit Do
                    End If
                    StatusMessage("Making Final Corrections " & nbrCompilerErrors)
                    Compiler.CompileProject()
                Loop

                PctDoneComputer.EndTask()
            End If

            ' Each target line that had compiler corrections is set back to the TextBefore of its
            ' first CompilerErrorFix, so it shows the first converted text instead.
            If UseOriginalConvertedLineIfError Then
                'restore any targetlines which have been changed by compiler fixes
                For Each err As CSharpCompilerError In CompilerErrors.Contents
                    If err IsNot Nothing Then
                        If err.TargetLine IsNot Nothing Then
                            If err.TargetLine.Fixes IsNot Nothing Then
                                If err.TargetLine.Fixes.First IsNot Nothing Then
                                    Dim txt As String = CType(err.TargetLine.Fixes.First, CompilerErrorFix).TextBefore
                                    err.TargetLine.Text = txt
                                End If
                            End If
                        End If
                    End If
                Next
            End If


            PctDoneComputer.StartNextTask()

            FormatTargetLines()

            PctDoneComputer.EndTask()

            '   Compile the code a last time after formatting the code
            '   to remove trailing end statements after formatting changes.
            Compiler.CompileProject()
            ' PassNbr is raised so the compiles and corrections after formatting count as a new
            ' pass. UpdateStats later records this number.
            Compiler.PassNbr += 1

            PctDoneComputer.StartNextTask()

            RaiseConversionEvent(ConversionEventType.CompileStarted, Nothing, Nothing, "")
            ' The counter carries over from the first loop, with a limit raised by 10. For
            ' example, with CompilerPasses = 5 and the first loop ended at 5, recompiles happen at
            ' counts 6 to 14, and the loop exits at 15. FixProject is called with True here.
            Do While Compiler.FixProject(True)
                nbrCompilerErrors += 1
                If nbrCompilerErrors >= CompilerPasses + 10 Then
                    RaiseConversionEvent(ConversionEventType.MaxCompilesReached, Me, CompilerPasses, "Max Compiles of " & CompilerPasses & " Reached")
                    Exit Do
                End If
                StatusMessage("Making Final Corrections (after code formatting) " & nbrCompilerErrors)
                Compiler.CompileProject()
            Loop
            PctDoneComputer.EndTask()

            If AssemblyKeyFileLine IsNot Nothing Then
                '   Change the replace mark to an empty string
                Dim t As TargetLine = CType(AssemblyKeyFileLine.TargetLines.Contents(0), TargetLine)
                t.Text = Replace(t.Text, "//***", "")
                AssemblyKeyFileLine.File.RewriteTargetLines()
            End If


            PctDoneComputer.StartNextTask()

            '   Replace the string stored in c# variables CS()* with the next c# token
            If HasCSharpStringReplacements() Then
                StatusMessage("Performing C# string replacements")
                DoCSharpStringReplacements()
                Compiler.CompileProject()
            End If

            PctDoneComputer.EndTask()

            '   Recalculate line numbers in conversion notes
            UpdateLineNumbersInNotes()

            ' Cross-reference files are written on a separate thread that iterates VbFiles while
            ' UpdateStats runs. The thread is kept in CrossReferenceFileThread and is not waited
            ' on here.
            CrossReferenceFileThread = New Thread(AddressOf CreateLineCrossReferenceFiles)
            CrossReferenceFileThread.Start()

            PctDoneComputer.StartNextTask()
            UpdateStats()
            PctDoneComputer.EndTask()


        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    '   Replace any c# variables CS()* with the next c# token
    Private Sub DoCSharpStringReplacements()
        If LogDiagnostics Then
            WriteDiagnosticLine("Project", "DoCSharpStringReplacements")
        End If
        For Each vbFile As VBFile In VbFiles.Values
            ' Works on each file's complete target file name, so the target files must already be
            ' written.
            ModCommon.DoCSharpStringReplacements(vbFile.CompleteTargetFileName())
        Next
    End Sub

    ''' <summary>
    ''' Entry point of the background thread started by ConvertToTargetLanguage. Each VB file writes
    ''' its own cross-reference file.
    ''' </summary>
    Private Sub CreateLineCrossReferenceFiles()
        If LogDiagnostics Then
            WriteDiagnosticLine("Project", "CreateLineCrossReferenceFiles")
        End If
        For Each vbFile As VBFile In VbFiles.Values
            vbFile.CreateLineCrossReferenceFile()
        Next
    End Sub


    '   Update line numbers in conversion notes to match
    '   any changes as a result of slightly different converted code
    '   We don't believe the text in the original logical line has changed,
    '   just the line numbers
    Private Sub UpdateLineNumbersInNotes()
        Try
            If LogDiagnostics Then
                WriteDiagnosticLine("Project", "UpdateLineNumbersInNotes")
            End If

            ' Collects note id to new line number, and the database is updated only after all rows
            ' have been read.
            Dim ht As New Hashtable

            ' Rows come ordered by FileId, so the file and its logical lines are looked up once
            ' per file id. The starting value -1 makes the lookup happen on the first row.
            Dim lastFileId As Integer = -1
            Dim thisFile As VBFile = Nothing
            Dim theseLogicalLines As LogicalLineCollection = Nothing
            For Each dr As DataRow In ExecSqlReturnDataRows("select id, VBLineNbr, FileId" _
                                                          & ", AfterLineText from conversionnote where projectid = " _
                                                          & Id _
                                                          & " order by FileId")
                Dim noteId As Integer = CType(dr.Item(0), Integer)
                Dim vbLineNbr As Integer = CType(dr.Item(1), Integer)
                Dim fileId As Integer = CType(dr.Item(2), Integer)
                Dim lineText As String = CType(dr.Item(3), String)
                Dim matchingIndex As Integer
                ' Starts at -1, so the first logical line with a match index of 0 or more is
                ' taken. A later line replaces it only with a strictly greater index, so on a tie
                ' the earlier line wins.
                Dim bestMatchingIndex As Integer = -1
                Dim bestTargetLine As TargetLine = Nothing
                Dim targLine As TargetLine = Nothing
                '   Get reference to the file.  This should improve performance a little
                If fileId <> lastFileId Then
                    theseLogicalLines = Nothing
                    thisFile = FileForId(fileId)
                    If thisFile IsNot Nothing Then
                        theseLogicalLines = thisFile.AllLogicalLines()
                    End If
                    lastFileId = fileId
                End If
                If thisFile IsNot Nothing _
                        AndAlso theseLogicalLines IsNot Nothing _
                        Then
                    For Each logLine As LogicalLine In theseLogicalLines.LogicalLinesForOriginalLineNbr(vbLineNbr).Contents
                        '   Sometimes multiple lines are returned from above.
                        '   This seems to be an error.  In these cases we use the target line with
                        '   the closest text matching
                        targLine = logLine.TargetLineBestMatchingText(lineText, matchingIndex)
                        If matchingIndex > bestMatchingIndex Then
                            bestTargetLine = targLine
                            bestMatchingIndex = matchingIndex
                        End If
                    Next
                End If
                ' Notes with no matching target line, or whose best line has the same number as
                ' VBLineNbr, are left unchanged.
                If bestTargetLine IsNot Nothing _
                        AndAlso bestTargetLine.LineNumber <> vbLineNbr _
                        Then
                    ht.Add(noteId, bestTargetLine.LineNumber)
                End If
            Next
            For Each id As Integer In ht.Keys
                ExecSql("update ConversionNote set LineNbr = " & CType(ht(id), String) & " where id = " & CType(id, String))
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    '   Add code to include a thread-safe object provider class.
    '   VB.Net generates this code, which is available to all projects.
    '   For VS2010, C# code must reference this class directly
    Private Sub AddThreadSafeObjectProvider()
        Try
            If LogDiagnostics Then
                WriteDiagnosticLine("Project", "AddThreadSafeObjectProvider", FileName)
            End If
            ' The flag is cleared on each call, so it is True only when the provider is used in
            ' this run.
            ThreadSafeObjectProviderUsed = False
            If IsThreadSafeObjectProviderUsed() Then
                ThreadSafeObjectProviderUsed = True

                ' Writes My.cs into TargetDirectory in the RootNamespace.My namespace. The generic
                ' class makes one instance of T with Activator.CreateInstance on the first
                ' GetInstance call and returns that instance afterwards. If no writer is returned,
                ' no file is written even though the flag is set.
                Dim sw As StreamWriter = ModMain.NewStreamWriter(TargetDirectory & "My.cs", Me)
                If sw IsNot Nothing Then
                    sw.WriteLine("using System;")
                    sw.WriteLine("namespace " & RootNamespace & ".My")
                    sw.WriteLine("{")
                    sw.WriteLine("    internal class ThreadSafeObjectProvider<T>")
                    sw.WriteLine("    {")
                    sw.WriteLine("        private T _instance;")
                    sw.WriteLine("        public T GetInstance()")
                    sw.WriteLine("        {")
                    sw.WriteLine("            if (_instance == null)")
                    sw.WriteLine("                _instance = Activator.CreateInstance<T>();")
                    sw.WriteLine("            return _instance;")
                    sw.WriteLine("         }")
                    sw.WriteLine("    }")
                    sw.WriteLine("}")
                    sw.Close()
                End If

            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    '   Create the file containing the internal xml helper class
    Public Sub CreateInternalXmlHelperFile()
        Try
            If LogDiagnostics Then
                WriteDiagnosticLine("Project", "CreateInternalXmlHelperFile")
            End If
            ' The helper file is written only when UsesInternalXmlHelper is set.
            If UsesInternalXmlHelper Then
                Dim sw As StreamWriter = ModMain.NewStreamWriter(TargetDirectory & "InternalXmlHelper.cs", Me)
                If sw IsNot Nothing Then
                    sw.WriteLine("//LorneRex Note: This file was added to support VB.Net XML extensions which don't exist in C#.")
                    With sw
                        .WriteLine()
                        .WriteLine("using System.Collections.Generic;")
                        .WriteLine("using System.Xml.Linq;")
                        .WriteLine()
                        .WriteLine("namespace " & RootNamespace)
                        .WriteLine("{")
                        .WriteLine("    public static class InternalXmlHelper")
                        .WriteLine("    {")
                        ' The Value extension returns the Value of the first element, or null when
                        ' the sequence is empty.
                        .WriteLine("        public static string Value(this IEnumerable<XElement> elements)")
                        .WriteLine("        {")
                        .WriteLine("            foreach (XElement element in elements)")
                        .WriteLine("                return element.Value;")
                        .WriteLine("            return null;")
                        .WriteLine("         }")
                        .WriteLine("    }")
                        .WriteLine("}")
                        .Close()
                    End With
                End If
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub


    '   Create the properties directory
    Private Sub CreatePropertiesDirectory()
        Try
            ' VS2003 projects get no Properties directory. The log line is written only after the
            ' directory was created, since an exception skips it.
            If IsNotVS2003() Then
                CreateDirectory(TargetDirectory & "Properties")
                If LogDiagnostics Then
                    WriteDiagnosticLine("Project", "CreatePropertiesDirectory", TargetDirectory & "Properties")
                End If
            End If
        Catch ex As Exception
            '   Ignore any errors
        End Try
    End Sub

    '   Create the target directory
    Private Sub CreateTargetDirectory()
        Try
            If LogDiagnostics Then
                WriteDiagnosticLine("Project", "CreateTargetDirectory", TargetDirectory)
            End If
            ' Errors are swallowed, so a failed create shows up only later, when files are written
            ' into the directory.
            CreateDirectory(TargetDirectory)
        Catch ex As Exception
            '   Ignore any errors
        End Try
    End Sub

    '   Creating the g file directory
    Private Sub CreateGFileDirectory()
        Try
            ' TargetDirectory is joined to "obj\Debug\" with no separator, so it is expected to
            ' end with one, as it is for My.cs and InternalXmlHelper.cs.
            Dim targetDir As String = TargetDirectory & "obj\Debug\"
            If LogDiagnostics Then
                WriteDiagnosticLine("Project", "CreateGFileDirectory", targetDir)
            End If
            CreateDirectory(targetDir)

        Catch ex As Exception
            '   Ignore any errors
        End Try
    End Sub

    '   Update the statistics
    Private Sub UpdateStats()
        Try
            Dim nbrPhysical As Integer
            Dim nbrTarget As Integer
            Dim nbrError As Integer
            Dim allNbrPhysical As Integer = 0
            Dim allNbrTargetLines As Integer = 0
            Dim allNbrTargetInError As Integer = 0

            ' The error counts below are of the final pass, so that pass is stored first.
            UpdateProjectStats(0, 0, 0, 0, 0, 0, 0, Id, Compiler.PassNbr)
            ' Each file's physical, target and error line counts are written with its own stats
            ' and also added to the project totals.
            For Each file As VBFile In VbFiles.Values
                nbrPhysical = file.PhysicalLines.ContentsCount()
                nbrTarget = file.NbrTargetLines()
                nbrError = file.NbrTargetLinesInError()

                allNbrPhysical += nbrPhysical
                allNbrTargetLines += nbrTarget
                allNbrTargetInError += nbrError
                UpdateFileStats(nbrPhysical, nbrTarget, nbrError, file.NbrNotes(), file.NbrProblems(), file.NbrCompilerErrors(), file.PctAccurate(), file.Id)
            Next
            ' Accuracy is the share of target lines without errors, and 0 when there are no target
            ' lines. For example, 200 target lines with 10 in error gives 190 / 200 = 0.95.
            UpdateProjectStats(allNbrPhysical, allNbrTargetLines, allNbrTargetInError, NbrNotes(), NbrProblems(), NbrCompilerErrors(), CDbl(IIf(allNbrTargetLines = 0, 0, (allNbrTargetLines - allNbrTargetInError) / allNbrTargetLines)), Id, Compiler.PassNbr)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    '   Pct logical lines are accurate
    Public Function PctAccurate() As Double
        ' Same ratio at project level, with no target lines giving 0. For example, 50 target lines
        ' with 5 in error returns 0.9.
        If NbrTargetLines() = 0 Then
            Return 0
        Else
            Return (NbrTargetLines() - NbrTargetLinesInError(False)) / NbrTargetLines()
        End If
    End Function

End Class
