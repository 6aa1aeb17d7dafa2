' Copies and converts a VB project's non-code files into the target folder, writes the converted
' project file, and reports the names of the converted code files. CopyNonVBFiles drives the copy:
' it walks NonVbFiles, the "My Project" folder, each subfolder, a .webinfo file, the XAML files
' and bare dll references, passing .resx files to ConvertResxFile, XAML files to ConvertXamlFile
' and folders to CopyDirectory. Target paths are built by cutting the Directory prefix off a
' source path and prepending TargetDirectory, which is used as if it ends with a backslash. Nearly
' every method passes its exceptions to HandleException rather than throwing.
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports vbtocs.ModCSharp

Partial Public Class VBProjectFile
    Inherits VBFileObject

    ''' <summary>
    ''' Any exception ends all remaining copy steps and is reported.
    ''' </summary>
    Private Sub CopyNonVBFiles()
        Dim dirName As String
        ' A snippet has no project folder to copy from.
        If IsVBScriptProject() Then Exit Sub
        Try
            For Each nonVbFile As String In NonVbFiles.Values
                ' The ordinal, case-sensitive prefix test skips files already inside
                ' TargetDirectory, so a target folder nested in the source folder is not copied
                ' into itself.
                If Not nonVbFile.StartsWith(TargetDirectory, StringComparison.Ordinal) Then
                    Dim parts As String() = Split(nonVbFile, "\")
                    ' The last backslash-separated segment is the bare file name, used only for
                    ' the web.config test below.
                    Dim localFileName As String = parts(UBound(parts))
                    ' Mid is 1-based, so Directory.Length + 2 skips the folder and its backslash:
                    ' with Directory "C:\P" and file "C:\P\Res\a.bmp", Mid starts at 6 and the
                    ' target is TargetDirectory & "Res\a.bmp".
                    Dim targetPath As String = TargetDirectory & Mid(nonVbFile, Directory.Length + 2)
                    ' Stays Nothing for .resx and XAML files, which are converted, not copied.
                    Dim e As WaitHandle = Nothing
                    Dim upperFileName As String = nonVbFile.ToUpper()
                    If upperFileName Like "*.RESX" Then
                        ConvertResxFile(nonVbFile, targetPath)
                    ElseIf upperFileName Like "*.XAML" Then
                        ' do nothing for XAML files
                    Else
                        e = CopyFile(nonVbFile, targetPath, Me)
                        If e IsNot Nothing Then
                            If localFileName.ToUpper() = "WEB.CONFIG" OrElse upperFileName Like "*.ASAX" Then
                                ' Waits with no timeout for the copy to finish before
                                ' ChangeLanguageReferencesToTargetLanguage edits the copied
                                ' web.config or .asax file.
                                e.WaitOne(-1, False)
                                ChangeLanguageReferencesToTargetLanguage(targetPath, Me)
                            End If
                        End If
                    End If
                End If
            Next
            If System.IO.Directory.Exists(Me.Directory & "\My Project") Then
                For Each myProjectFile As String In System.IO.Directory.GetFiles(Me.Directory & "\My Project")
                    If Not myProjectFile.ToUpper() Like "*.VB" Then
                        Dim loc As Integer = InStr(myProjectFile, "\My Project\")
                        ' "\My Project\" is 12 characters and InStr gives the 1-based position of
                        ' its first one, so for "C:\P\My Project\Settings.settings" loc is 5, Mid
                        ' starts at 17 and the target is TargetDirectory &
                        ' "Properties\Settings.settings".
                        Dim targetPath As String = Me.TargetDirectory & "Properties\" & Mid(myProjectFile, loc + 12)
                        If myProjectFile.ToUpper Like "*.RESX" Then
                            ConvertResxFile(myProjectFile, targetPath)
                        Else
                            CopyFile(myProjectFile, targetPath, Me)
                        End If
                    End If
                Next
            End If
            For Each subDirectory As String In System.IO.Directory.GetDirectories(Me.Directory)
                Dim parts As String() = subDirectory.Split("\"c)
                dirName = parts(UBound(parts))
                ' The case-insensitive comparison skips the subfolder that is itself the target
                ' folder; "My Project" was handled above.
                If (Me.Directory & "\" & dirName & "\").ToUpper <> TargetDirectory.ToUpper AndAlso dirName.ToUpper <> "MY PROJECT" Then
                    CopyDirectory(dirName)
                    If String.Compare(dirName, "bin", True) = 0 Then
                        ' CopyDirectory reads only the top level of one folder, so each folder
                        ' directly under bin is passed separately as "bin\name", using the
                        ' spelling found on disk.
                        For Each binDir As String In System.IO.Directory.GetDirectories(subDirectory)
                            parts = binDir.Split("\"c)
                            CopyDirectory(parts(UBound(parts) - 1) & "\" & parts(UBound(parts)))
                        Next
                    End If
                End If
            Next
            Dim webInfoFile As String = FileName & ".webinfo"
            If File.Exists(webInfoFile) Then
                Dim sr As New StreamReader(webInfoFile)
                ' Lines are split only on CR LF pairs.
                Dim lines As String() = Split(sr.ReadToEnd(), vbCrLf)
                sr.Close()
                Dim s As StreamWriter = NewStreamWriter(TargetDirectory & TargetFileName & ".webinfo", Me)
                If s IsNot Nothing Then
                    For Each line As String In lines
                        If line Like "*.vbproj*" OrElse line Like "*.vbdproj*" Then
                            ' Only words containing the project file name are rewritten:
                            ' "a/App.vbproj" becomes "a/" & TargetLanguageDirectory &
                            ' "/App.csproj"; the Replace runs over the whole line built so far,
                            ' while ".vbdproj" keeps its extension because "vbdproj" does not
                            ' contain "vbproj".
                            Dim words As String() = Split(line, "/")
                            Dim newLine As String = ""
                            For Each word As String In words
                                If word Like "*.vbproj*" OrElse word Like "*.vbdproj*" Then
                                    newLine &= "/" & TargetLanguageDirectory & "/" & word
                                    newLine = Replace(newLine, "vbproj", "csproj")
                                Else
                                    ' The first word opens the line with no leading slash; a
                                    ' project-file word in first place starts it with "/".
                                    If newLine = "" Then
                                        newLine = word
                                    Else
                                        newLine &= "/" & word
                                    End If
                                End If
                            Next
                            s.WriteLine(newLine)
                        Else
                            s.WriteLine(line)
                        End If
                    Next
                    s.Close()
                End If
            End If
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
                ' XAML files are searched for in every subfolder, and only for projects from
                ' VS2005 on.
                For Each xamlFile As String In System.IO.Directory.GetFiles(Me.Directory, "*.xaml", SearchOption.AllDirectories)
                    If Left(xamlFile, TargetDirectory.Length) <> TargetDirectory Then
                        Dim localFileName As String = Mid(xamlFile, Directory.Length + 2)
                        Dim targetPath As String = TargetDirectory & localFileName
                        Dim codeFile As VBFile = Nothing
                        ' VbFiles is looked up by the upper-cased relative path plus ".VB", so
                        ' "Views\Window1.xaml" finds "VIEWS\WINDOW1.XAML.VB"; with no match
                        ' codeFile stays Nothing and no event attributes are added.
                        If VbFiles.Contains(localFileName.ToUpper & ".VB") Then
                            codeFile = VbFiles(localFileName.ToUpper & ".VB")
                        End If
                        ConvertXamlFile(xamlFile, targetPath, codeFile)
                    End If
                Next
            End If
            ' copy non-standard dll references
            For Each reference As AssemblyReference In References.Contents
                ' Only references whose HintPath is exactly the assembly name plus ".dll", with no
                ' backslash, are copied to the target folder root.
                If reference.HintPath = reference.AssemblyName & ".dll" Then
                    Dim loc As Integer = InStr(reference.HintPath, "\")
                    If loc = 0 Then
                        CopyFile(reference.HintPath, TargetDirectory & reference.HintPath, Me)
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole .resx and replaces every case-sensitive ".vb" with ".cs" anywhere in the
    ''' text, so ".vbproj" also becomes ".csproj"; a missing source file is skipped silently.
    ''' </summary>
    Private Sub ConvertResxFile(sourceFileName As String, targetFileName As String)
        Try
            If ApplicationSettings.LogDiagnostics Then
                WriteDiagnosticLine("Project", New String() {"ConvertResxFile", sourceFileName, targetFileName})
            End If
            If Not File.Exists(sourceFileName) Then
                Return
            End If
            Dim sr As New StreamReader(sourceFileName)
            Dim s As String = sr.ReadToEnd()
            sr.Close()
            s = Replace(s, ".vb", ".cs")
            Dim writer As StreamWriter = NewStreamWriter(targetFileName, Me)
            ' NewStreamWriter may return Nothing, in which case no file is written.
            If writer IsNot Nothing Then
                writer.Write(s)
                writer.Close()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the XAML, rewrites its tree through ConvertXamlNode, then saves it, retrying on
    ''' IOException: four failures each wait 500 ms, and the fifth is passed to HandleException, so
    ''' at most five attempts over about two seconds.
    ''' </summary>
    Private Sub ConvertXamlFile(oldFileName As String, newFileName As String, codeFile As VBFile)
        Try
            If ApplicationSettings.LogDiagnostics Then
                WriteDiagnosticLine("Project", New String() {"ConvertXamlFile", oldFileName, newFileName})
            End If
            ' Creating the folder first keeps Save from failing on a missing target directory.
            CreateDirectoryIfNeeded(newFileName)
            Dim doc As New XmlDocument
            doc.Load(oldFileName)
            For Each node As XmlNode In doc.ChildNodes
                ConvertXamlNode(node, codeFile, doc)
            Next
            Dim tryCount As Integer
            tryCount = 0
            Do
                Try
                    doc.Save(newFileName)
                    Exit Do
                Catch ex As IOException
                    tryCount += 1
                    If tryCount < 5 Then
                        Thread.Sleep(500)
                    Else
                        HandleException(ex)
                        Exit Do
                    End If
                End Try
            Loop
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works depth-first over the whole tree; Attributes is Nothing for non-element nodes such as
    ''' text and comments, which is why both attribute steps test it.
    ''' </summary>
    Private Sub ConvertXamlNode(node As XmlNode, codeFile As VBFile, doc As XmlDocument)
        Try
            If node Is Nothing Then
                Return
            End If
            ' On Window elements, x:Class gets RootNamespace prefixed unless its first dotted
            ' segment already matches case-insensitively: with RootNamespace "App", "Window1"
            ' becomes "App.Window1", "App.Window1" is kept, and "Other.Window1" becomes
            ' "App.Other.Window1".
            If RootNamespace <> "" AndAlso
                    node.Attributes IsNot Nothing AndAlso
                    node.Name = "Window" Then
                Dim attribute As XmlAttribute = node.Attributes("x:Class")
                If attribute IsNot Nothing AndAlso attribute.Value <> "" Then
                    Dim parts As String() = Split(node.Attributes("x:Class").Value, ".")
                    If parts.Length <= 1 OrElse parts(0).ToUpper <> RootNamespace.ToUpper Then
                        node.Attributes("x:Class").Value = RootNamespace & "." & node.Attributes("x:Class").Value
                    End If
                End If
            End If
            ' For an element named by Name or x:Name, each Handles clause in the code file naming
            ' that control, compared case-insensitively, adds an attribute for the event whose
            ' value is the handler's target-language name; an attribute already present is never
            ' overwritten, so the first match wins.
            If codeFile IsNot Nothing Then
                If node.Attributes IsNot Nothing Then
                    Dim nodeName As XmlAttribute = node.Attributes("Name")
                    If nodeName Is Nothing Then
                        nodeName = node.Attributes("x:Name")
                    End If
                    If nodeName IsNot Nothing AndAlso nodeName.Value <> "" Then
                        Dim controlName As String = nodeName.Value
                        For Each subLineItem As SubLine In codeFile.SubLines.Contents
                            For Each handlesToken As HandlesClauseToken In subLineItem.HandlesClauses.Contents
                                If controlName.ToUpper = handlesToken.VarName().ToUpper Then
                                    Dim eventNode As XmlAttribute = node.Attributes(handlesToken.EventName())
                                    If eventNode Is Nothing Then
                                        eventNode = doc.CreateAttribute(handlesToken.EventName())
                                        eventNode.Value = subLineItem.Name.ToTargetLanguage("")
                                        node.Attributes.Append(eventNode)
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            End If
            For Each child As XmlNode In node.ChildNodes
                ConvertXamlNode(child, codeFile, doc)
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the top-level files of one folder given relative to Directory, leaving out code,
    ''' resource and ASP.NET page files; exceptions end this folder silently and CopyNonVBFiles goes
    ''' on to the next.
    ''' </summary>
    Private Sub CopyDirectory(dirName As String)
        Try
            If ApplicationSettings.LogDiagnostics Then
                WriteDiagnosticLine("Project", New String() {"CopyDirectory", dirName})
            End If
            For Each sourceFile As String In System.IO.Directory.GetFiles(Me.Directory & "\" & dirName)
                If Not sourceFile.ToUpper() Like "*.VB" AndAlso
                        Not sourceFile.ToUpper Like "*.ASPX" AndAlso
                        Not sourceFile.ToUpper Like "*.ASCX" AndAlso
                        Not sourceFile.ToUpper Like "*.RESX" AndAlso
                        Not sourceFile.ToUpper Like "*.ASAX" AndAlso
                        Not sourceFile.ToUpper Like "*.ASHX" Then
                    Dim loc As Integer = InStr(sourceFile, "\" & dirName & "\")
                    ' For dirName "Images" and source "C:\P\Images\a.png", loc is 5 and Mid starts
                    ' at 12, giving TargetDirectory & "Images\a.png".
                    Dim targetPath As String = TargetDirectory & dirName & Mid(sourceFile, loc + dirName.Length + 1)
                    CopyFile(sourceFile, targetPath, Me)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub StoreCompilerErrorsInFiles()
        Try
            If ApplicationSettings.LogDiagnostics Then
                WriteDiagnosticLine("Project", New String() {"StoreCompilerErrorsInFiles"})
            End If
            ' Each file's list is set to Nothing first; an error is then added only to a file
            ' whose CompilerErrors is not Nothing at that point, and errors with no VBFile are
            ' skipped.
            For Each file As VBFile In VbFiles.Values
                file.CompilerErrors = Nothing
            Next
            If CompilerErrors IsNot Nothing Then
                For Each csError As CSharpCompilerError In CompilerErrors.Contents
                    If csError.VBFile IsNot Nothing AndAlso csError.VBFile.CompilerErrors IsNot Nothing Then
                        csError.VBFile.CompilerErrors.Add(csError)
                    End If
                Next
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' VBScript snippets have no project file; otherwise WriteTargetProjectFile writes to
    ''' TargetDirectory &amp; TargetFileName.
    ''' </summary>
    Public Sub ConvertProjectFile()
        Try
            If IsVBScriptProject() Then
                Return
            End If
            If ApplicationSettings.LogDiagnostics Then
                WriteDiagnosticLine("Project", New String() {"ConvertProjectFile", FileName})
            End If
            StatusMessage("Converting Project File: " & TargetFileName)
            Dim writer As StreamWriter = NewStreamWriter(TargetDirectory & TargetFileName, Me)
            If writer IsNot Nothing Then
                WriteTargetProjectFile(writer)
                writer.Close()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Function VBFileNames() As String()
        Try
            Dim file As VBFile
            Dim count As Integer = 0
            ' The array has one slot per VbFiles entry, in the dictionary's enumeration order;
            ' with no files it has zero length, and Nothing is returned on error.
            Dim e As String() = New String(VbFiles.Count - 1) {}
            For Each file In VbFiles.Values
                e(count) = file.CompleteVBFileName()
                count += 1
            Next
            Return e
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    Public Function TargetFileNames() As String()
        Try
            Dim file As VBFile
            Dim count As Integer = 0
            Dim e As String() = New String(VbFiles.Count - 1) {}
            For Each file In VbFiles.Values
                e(count) = file.CompleteTargetFileName()
                count += 1
            Next
            ' ReDim Preserve adds a slot after the code files, which also works on an empty array
            ' because UBound is -1 there.
            If (CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2003()) AndAlso ThreadSafeObjectProviderUsed Then
                ReDim Preserve e(UBound(e) + 1)
                e(count) = TargetDirectory & "My.cs"
                count += 1
            End If
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso UsesInternalXmlHelper Then
                ReDim Preserve e(UBound(e) + 1)
                e(count) = TargetDirectory & "InternalXmlHelper.cs"
                count += 1
            End If
            If XamlFiles.Count > 0 AndAlso (ApplicationSettings.CompileMethod = CompileMethodType.Visual_Studio OrElse ApplicationSettings.CompileMethod = CompileMethodType.Visual_Studio_If_Necessary) Then
                ' Grows by the XAML count: three files plus My.cs give UBound 3, and two XAML
                ' files raise it to 5, six names in all.
                ReDim Preserve e(UBound(e) + XamlFiles.Count)
                For Each xamlFile As String In XamlFiles
                    e(count) = xamlFile
                    count += 1
                Next
            End If
            Return e
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gives only the file name with no folder; callers prepend TargetDirectory.
    ''' </summary>
    Public ReadOnly Property TargetFileName As String
        Get
            If FileName Is Nothing Then
                Return ""
            Else
                ' Dropping 7 characters removes ".vbproj" but only "vbdproj" from ".vbdproj", so
                ' "App.vbdproj" with an empty suffix becomes "App.." and is trimmed to "App."
                ' below.
                Dim projectFileName As String = Left(FileName, FileName.Length - 7) & TargetLanguageProjectSuffix & "."
                If projectFileName Like "*.." Then
                    projectFileName = Left(projectFileName, projectFileName.Length - 1)
                End If
                If IsCompactFramework AndAlso IsVS2003() Then
                    projectFileName &= "csdproj"
                Else
                    projectFileName &= "csproj"
                End If
                Dim parts As String() = projectFileName.Split("\"c, "/"c)
                Return parts(UBound(parts))
            End If
        End Get
    End Property

End Class
