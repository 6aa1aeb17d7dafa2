' Reads a Visual Basic project's settings and file list into this project object, then parses its
' code files and resolves identifiers. File entries from the project XML are sorted by extension
' into VbFiles, WebFiles, XamlFileIds and NonVbFiles; NonVbFiles is keyed by database file id.
' SyncDatabase records the project and brings its ProjectFile rows in line with those collections,
' so the collections must be filled first. Parse walks every VbFile and updates the stored line
' count. ResolveImplements and the ResolveFirstTerms passes then set Definition and ResolutionType
' on the first term of identifier tokens.
Partial Public Class VBProjectFile
    Inherits VBFileObject


    ''' <summary>
    ''' Passes this project to the references collection so its PopulateKeywordCache can work from
    ''' this project.
    ''' </summary>
    Public Sub PopulateKeywordCache()
        Me.References.PopulateKeywordCache(Me)
    End Sub

    ''' <summary>
    ''' Only ever sets IsCompactFramework to True and never clears it. When the current project
    ''' reports VS2003, the .vbdproj extension alone decides. Otherwise the project is marked when
    ''' any Import element's Project value contains ".CompactFramework.". If none does, the
    ''' Condition values are checked the same way.
    ''' </summary>
    Private Sub SetIsCompactFramework(doc As Xml.XmlDocument)
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003() Then
            ' The name is upper-cased so that the upper-case pattern matches the extension in any
            ' casing, for example "App.vbdproj".
            If FileName.ToUpper Like "*.VBDPROJ" Then
                Me.IsCompactFramework = True
            End If
        Else
            For Each importname In XmlAttributesNamed(doc, "Import", "Project")
                If InStr(importname, ".CompactFramework.") > 0 Then
                    Me.IsCompactFramework = True
                    Exit For
                End If
            Next importname
            ' Condition values are scanned only when no Project value matched. This loop has no
            ' Exit For, but any match gives the same True result.
            If Not Me.IsCompactFramework Then
                For Each importName In XmlAttributesNamed(doc, "Import", "Condition")
                    If InStr(importName, ".CompactFramework.") > 0 Then
                        Me.IsCompactFramework = True
                    End If
                Next importName
            End If
        End If
    End Sub

    Private Function IsDotNetCore() As Boolean
        ' A prefix match through the trailing "*": "netcoreapp3.1" gives True, while "net48" or
        ' "netstandard2.0" gives False.
        If TargetFramework Like "netcoreapp*" Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsNetStandard() As Boolean
        If TargetFramework Like "netstandard*" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Decides whether a Main routine should be produced. VS2003 projects always get True. A
    ''' StartupObject of exactly "Sub Main" gives False. Every other case gives True, unless a My
    ''' Project Application.Designer file contains "Sub OnCreateMainForm()" or reading that file
    ''' fails. In either of those two cases the flag stays False.
    ''' </summary>
    Private Sub DetermineIfShouldCreateMain()
        ShouldCreateMain = False
        If IsVS2003() Then
            ShouldCreateMain = True
            Return
        End If
        If StartupObject = "Sub Main" Then
            'leave ShouldCreateMain set to False
        Else
            ' Directory is used without a trailing backslash. For example, "C:\src\App" becomes
            ' "C:\src\App\My Project\".
            Dim myProjDir As String = Directory & "\My Project\"
            If IO.Directory.Exists(myProjDir) Then
                'Look for the main form
                Dim appDesignerFilename As String = myProjDir & "Application.Designer.vb"
                ' Falls back to Application.Designer1.vb when the usual file is absent. If neither
                ' file exists, the flag ends as True.
                If Not IO.File.Exists(appDesignerFilename) Then
                    appDesignerFilename = myProjDir & "Application.Designer1.vb"
                End If
                If IO.File.Exists(appDesignerFilename) Then
                    Dim fileContents As String
                    Try
                        Dim r As IO.StreamReader = New IO.StreamReader(appDesignerFilename)
                        fileContents = r.ReadToEnd()
                        r.Close()
                        'If this project has an Application.Designer file with an OnCreateMainForm, then there will not be a Main function in the target app
                        If InStr(fileContents, "Sub OnCreateMainForm()") > 0 Then
                            'If there is an OnCreateMainForm in the Application.Designer file, then there should not be any code converted to a Main function
                            Return
                        End If
                    Catch e As Exception
                        ' A read failure leaves ShouldCreateMain False, which is the same outcome
                        ' as finding OnCreateMainForm.
                        HandleException(e)
                        ShouldCreateMain = False
                        Exit Sub
                    End Try
                End If
            End If
            'If it gets to this point, then file Application.Designer.vb was not found or it was found but didn't have an OnCreateMainForm function in it
            ShouldCreateMain = True
        End If
    End Sub

    ''' <summary>
    ''' XamlFileIds is recreated on each call, while VbFiles, WebFiles and the XAML list are only
    ''' added to. For each entry, .vb and .cls files become VBFile objects. .xaml entries get
    ''' special handling only when the current project is not VS2005 or later. Web page types become
    ''' WebFile objects, and everything else is registered as a non-VB file with its C# target name.
    ''' </summary>
    Private Sub PopulateFileCollections(doc As Xml.XmlDocument)
        XamlFileIds = New ArrayList
        For Each fileInfo In ModCommon.ExtractFileInfo(doc, VisualStudioVersion)
            Dim fileName As String = fileInfo.FileName
            ' For example, "Form1.vb" takes this branch, and so does "Page.xaml" in an older
            ' project. "Page.xaml" in a VS2005+ project matches none of the conditions and ends up
            ' in AddToNonVbFiles.
            If fileName.ToUpper Like "*.VB" OrElse fileName.ToUpper Like "*.CLS" OrElse
                    (fileName.ToUpper Like "*.XAML" AndAlso Not (CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater)) Then
                If Not (fileName.ToUpper Like "*.XAML") Then
                    Dim v As VBFile
                    ' A linked file keeps its path as written in the project, while other files
                    ' are rooted at the project Directory.
                    If fileInfo.IsLinkedFile Then
                        v = New VBFile(fileName, Me)
                        v.IsLinkedFile = True
                    Else
                        v = New VBFile(Directory & "\" & fileName, Me)
                        v.IsLinkedFile = False
                    End If
                    ' The key is the relative name, not the full path. AddToVBFiles drops a later
                    ' entry with the same key, so the first one stays.
                    AddToVBFiles(fileName.ToUpper, v)
                End If

                ' A plain .xaml entry cannot reach this branch, because the condition above
                ' excludes it for VS2005+. In practice it handles .xaml.vb code-behind entries.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                    '.g.vb files from xaml files
                    If fileInfo.FileName.ToUpper Like "*.XAML.VB" Then
                        ' "Views\Main.xaml.vb" maps to Directory\obj\debug\Views\Main.g.vb.
                        ' Replace starts at position 1, and the count of -1 rewrites every
                        ' ".xaml." occurrence. It compares case-sensitively, so only the
                        ' lower-case form is rewritten in this path.
                        Dim gFileName As String = Directory & "\obj\debug\" & Replace(fileName, ".xaml.", ".g.", 1, -1)
                        If IO.File.Exists(gFileName) Then
                            Dim vGFile As New VBFile(gFileName, Me)
                            vGFile.IsGFile = True
                            vGFile.IsLinkedFile = fileInfo.IsLinkedFile
                            ' The key is built from the upper-cased name, such as
                            ' "OBJ\DEBUG\VIEWS\MAIN.G.VB", so the upper-case ".XAML." pattern
                            ' always matches here.
                            AddToVBFiles("OBJ\DEBUG\" & Replace(fileName.ToUpper, ".XAML.", ".G.", 1, -1), vGFile)
                        End If
                    End If

                    'If metro project then also look for .g.i.vb files from xaml files
                    If IsMetroProject AndAlso fileInfo.FileName.ToUpper Like "*.XAML.VB" Then
                        ' The ".g.i." variant: "Main.xaml.vb" maps to obj\debug\Main.g.i.vb. It is
                        ' added alongside any .g.vb file, not instead of it.
                        Dim gFileName As String = Directory & "\obj\debug\" & Replace(fileName, ".xaml.", ".g.i.", 1, -1)
                        If IO.File.Exists(gFileName) Then
                            Dim vGFile As New VBFile(gFileName, Me)
                            vGFile.IsGFile = True
                            vGFile.IsLinkedFile = fileInfo.IsLinkedFile
                            AddToVBFiles("OBJ\DEBUG\" & Replace(fileName.ToUpper, ".XAML.", ".G.I.", 1, -1), vGFile)
                        End If
                    End If

                Else
                    'for vs2003 projects with .xaml files, only add .xaml files to the project and add the g file
                    If fileInfo.FileName.ToUpper Like "*.XAML" Then
                        'add the .xaml file to the project but do not convert it
                        AddToXamlFiles(fileName, TargetDirectory & fileName)

                        ' Left(fileName, Length - 5) removes the five characters of ".xaml". For
                        ' example, "Main.xaml" gives "Main", which leads to obj\debug\Main.g.vb.
                        Dim gFileName As String = Directory & "\obj\debug\" & Microsoft.VisualBasic.Left(fileName, fileName.Length - 5) & ".g.vb"
                        If IO.File.Exists(gFileName) Then
                            Dim vGFile As New VBFile(gFileName, Me)
                            vGFile.IsGFile = True
                            vGFile.IsLinkedFile = fileInfo.IsLinkedFile
                            Dim gFileNameWoDirectory As String = "OBJ\DEBUG\" & Microsoft.VisualBasic.Left(fileName, fileName.Length - 5) & ".G.VB"
                            If Not VbFiles.Contains(gFileNameWoDirectory) Then
                                AddToVBFiles(gFileNameWoDirectory, vGFile)
                            End If
                        End If

                        'If metro project then also look for .g.i.vb files after the .xaml files
                        If IsMetroProject Then
                            ' Ex. ..\VB\obj\Debug\MainWindow.g.i.vb
                            gFileName = Directory & "\obj\debug\" & Microsoft.VisualBasic.Left(fileName, fileName.Length - 5) & ".g.i.vb"
                            If IO.File.Exists(gFileName) Then
                                Dim vGFile As New VBFile(gFileName, Me)
                                vGFile.IsGFile = True
                                vGFile.IsLinkedFile = fileInfo.IsLinkedFile
                                Dim gFileNameWoDirectory As String = "OBJ\DEBUG\" & Microsoft.VisualBasic.Left(fileName, fileName.Length - 5) & ".G.I.VB"
                                If Not VbFiles.Contains(gFileNameWoDirectory) Then
                                    AddToVBFiles(gFileNameWoDirectory, vGFile)
                                End If
                            End If
                        End If
                    End If
                End If

            ElseIf fileName.ToUpper Like "*.ASPX" OrElse
                    fileName.ToUpper Like "*.ASCX" OrElse
                    fileName.ToUpper Like "*.MASTER" OrElse
                    fileName.ToUpper Like "*.APPXMANIFEST" OrElse
                    fileName.ToUpper Like "*.ASAX" OrElse
                    fileName.ToUpper Like "*.ASHX" Then
                ' Web pages are kept out of VbFiles. Each is keyed by its upper-cased name and has
                ' its project set directly.
                Dim wf As New WebFile(fileName)
                wf.IsLinkedFile = fileInfo.IsLinkedFile
                wf.Project = Me
                WebFiles.Add(fileInfo.FileName.ToUpper, wf)
            Else
                ' The target name comes from ModCommon.TargetCSharpFileName, using the file name
                ' and the project Directory.
                AddToNonVbFiles(fileName, ModCommon.TargetCSharpFileName(fileName, Directory))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keys are upper-cased here, so callers may pass any casing. When the key already exists, the
    ''' stored VBFile is kept and the new one is ignored.
    ''' </summary>
    Protected Sub AddToVBFiles(key As String, value As VBFile)
        If VbFiles.Contains(key.ToUpper) Then
            ' We're already good.
        Else
            VbFiles.Add(key.ToUpper, value)
        End If
    End Sub

    ''' <summary>
    ''' Adds the target path to XamlFiles once, makes sure a database file row exists, and remembers
    ''' its id. FindFile returning 0 means the file is not found. Only in that case is a row
    ''' inserted and linked to this project. XamlFileIds must already exist, which
    ''' PopulateFileCollections ensures before calling this.
    ''' </summary>
    Private Sub AddToXamlFiles(fileName As String, targetFileName As String)
        If Not XamlFiles.Contains(targetFileName) Then
            XamlFiles.Add(targetFileName)
        End If

        Dim id As Integer = FindFile(Directory, fileName)
        If id = 0 Then
            id = InsertFile(Directory, fileName, targetFileName)
            InsertProjectFile(Me.Id, id)
        End If
        If Not Me.XamlFileIds.Contains(id) Then
            XamlFileIds.Add(id)
        End If
    End Sub

    ''' <summary>
    ''' Resolves leading "..\" segments against Directory by dropping one trailing folder per
    ''' segment. For example, with Directory "C:\a\b\c", "..\..\x.vb" gives nParents 2, joins "C:"
    ''' and "a", and returns "C:\a\x.vb". Only leading segments are counted. If an exception occurs,
    ''' such as more parents than folders making the join count negative, the input is returned
    ''' unchanged.
    ''' </summary>
    Private Function MakeAbsoluteFileName(relFileName As String) As String
        Try
            Dim fileName As String = relFileName
            Dim nParents As Integer = 0
            While fileName Like "..\*"
                nParents += 1
                fileName = Mid(fileName, 4)
            End While
            Dim path() As String = Split(Directory, "\")
            MakeAbsoluteFileName = String.Join("\", path, 0, path.Length - nParents) & "\" & fileName
        Catch e As Exception
            HandleException(e)
            MakeAbsoluteFileName = relFileName
        End Try
    End Function

    ''' <summary>
    ''' Entries are keyed by database file id, so two names that resolve to the same id keep the
    ''' first full source path. InsertOrFindFile either reuses an existing row or creates one.
    ''' </summary>
    Private Sub AddToNonVbFiles(fileName As String, targetFileName As String)
        Try
            Dim id As Integer = InsertOrFindFile(Directory, fileName, targetFileName)
            If Not NonVbFiles.ContainsKey(id) Then
                NonVbFiles.Add(id, Directory & "\" & fileName)
            End If
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' Reads settings from child elements in the newer project format. The defaults differ by
    ''' option: OptionExplicit is True unless the text is "Off", while OptionStrict and OptionInfer
    ''' are False unless the text is "On". OptionCompare is not read here.
    ''' </summary>
    Private Sub ExtractVS2005Settings(doc As Xml.XmlNode)
        RootNamespace = XmlNodeInnerText(doc, "RootNamespace")
        AssemblyName = XmlNodeInnerText(doc, "AssemblyName")
        StartupObject = XmlNodeInnerText(doc, "StartupObject")
        OutputType = XmlNodeInnerText(doc, "OutputType")
        OptionExplicit = True
        If XmlNodeInnerText(doc, "OptionExplicit").ToUpper = "OFF" Then
            OptionExplicit = False
        End If
        OptionStrict = False
        If XmlNodeInnerText(doc, "OptionStrict").ToUpper = "ON" Then
            OptionStrict = True
        End If
        OptionInfer = False
        If XmlNodeInnerText(doc, "OptionInfer").ToUpper = "ON" Then
            OptionInfer = True
        End If
        ProjectConfigs = ReadProjectConfigs(doc)
    End Sub
    ''' <summary>
    ''' Reads the older format, in which every setting is an attribute of the Settings element.
    ''' Unlike the newer path, OptionExplicit is False unless the attribute says "On". OptionCompare
    ''' is copied as raw text.
    ''' </summary>
    Private Sub ExtractVS2003Settings(settings As Xml.XmlNode)
        'ex. <Settings ApplicationIcon="" AssemblyName="DummyDroid" OutputType="StartUpObject="" RootNamespace="DummyDroid2" StartupObject="Droid.Form1">
        ' </Settings>
        Dim s As String
        RootNamespace = XmlNodeAttributeValue(settings, "RootNamespace")
        AssemblyName = XmlNodeAttributeValue(settings, "AssemblyName")
        StartupObject = XmlNodeAttributeValue(settings, "StartupObject")
        OutputType = XmlNodeAttributeValue(settings, "OutputType")
        s = XmlNodeAttributeValue(settings, "OptionInfer")
        If s.ToUpper = "ON" Then
            OptionInfer = True
        Else
            OptionInfer = False
        End If
        s = XmlNodeAttributeValue(settings, "OptionCompare")
        OptionCompare = s
        s = XmlNodeAttributeValue(settings, "OptionExplicit")
        If s.ToUpper = "ON" Then
            OptionExplicit = True
        Else
            OptionExplicit = False
        End If
        s = XmlNodeAttributeValue(settings, "OptionStrict")
        If s.ToUpper = "ON" Then
            OptionStrict = True
        Else
            OptionStrict = False
        End If
        ProjectConfigs = ReadProjectConfigsFromSettings(settings)
    End Sub

    ''' <summary>
    ''' One ProjectConfig per PropertyGroup whose Condition names a configuration, e.g.
    ''' " '$(Configuration)|$(Platform)' == 'Debug|AnyCPU' " gives "Debug".
    ''' </summary>
    Private Function ReadProjectConfigs(doc As Xml.XmlNode) As ArrayList
        Dim configs As New ArrayList
        For Each group As Xml.XmlNode In XmlNodesNamed(doc, "PropertyGroup")
            ' The pattern takes the text after "==" and an opening quote, up to the next quote or
            ' pipe. For example, "'$(Configuration)|$(Platform)' == 'Release|AnyCPU'" gives
            ' "Release". A group whose Condition lacks that shape produces no config.
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(XmlNodeAttributeValue(group, "Condition"), "==\s*'([^'|]+)")
            If Not m.Success Then Continue For
            Dim pc As New ProjectConfig
            pc.Name = m.Groups(1).Value.Trim
            pc.OutputPath = XmlNodeInnerText(group, "OutputPath")
            ' DefineDebug and DefineTrace are read from the same group as the constants, so each
            ' configuration gets its own set.
            pc.DefineConstants = ReadDefineConstants(XmlNodeInnerText(group, "DefineConstants"), XmlNodeInnerText(group, "DefineDebug"), XmlNodeInnerText(group, "DefineTrace"))
            configs.Add(pc)
        Next
        Return configs
    End Function

    ''' <summary>
    ''' VS2003 form: one Config element per configuration under Settings.
    ''' </summary>
    Private Function ReadProjectConfigsFromSettings(settings As Xml.XmlNode) As ArrayList
        Dim configs As New ArrayList
        ' There is no filtering, so each Config element yields exactly one entry, even when its
        ' Name is empty.
        For Each config As Xml.XmlNode In XmlNodesNamed(settings, "Config")
            Dim pc As New ProjectConfig
            pc.Name = XmlNodeAttributeValue(config, "Name")
            pc.OutputPath = XmlNodeAttributeValue(config, "OutputPath")
            pc.DefineConstants = ReadDefineConstants(XmlNodeAttributeValue(config, "DefineConstants"), XmlNodeAttributeValue(config, "DefineDebug"), XmlNodeAttributeValue(config, "DefineTrace"))
            configs.Add(pc)
        Next
        Return configs
    End Function

    ''' <summary>
    ''' "A=1,B=""x"",C" gives A -> 1, B -> x, C -> ""; DefineDebug/DefineTrace "true" add DEBUG and
    ''' TRACE.
    ''' </summary>
    Private Function ReadDefineConstants(constants As String, defineDebug As String, defineTrace As String) As Hashtable
        Dim ht As New Hashtable
        ' InStr, Left and Mid are 1-based, so Left(part, eq - 1) is the text before "=". For
        ' example, " B=""x"" " gives name "B" and value "x" once spaces and quotes are trimmed. A
        ' later duplicate name overwrites the earlier value. A part like "=5" has an empty name
        ' and is dropped.
        For Each part As String In Split(constants, ",")
            If part.Trim = "" Then Continue For
            Dim eq As Integer = InStr(part, "=")
            Dim name As String = If(eq > 0, Left(part, eq - 1), part).Trim
            Dim value As String = If(eq > 0, Mid(part, eq + 1).Trim.Trim(""""c), "")
            If name <> "" Then ht(name) = value
        Next
        ' Upper-casing lets both "true" and "True" match. DEBUG and TRACE overwrite any value
        ' given for them in DefineConstants with "True".
        If defineDebug.ToUpper = "TRUE" Then ht("DEBUG") = "True"
        If defineTrace.ToUpper = "TRUE" Then ht("TRACE") = "True"
        Return ht
    End Function

    ''' <summary>
    ''' The first .sln in the project folder, or in a folder above it, that names this project's
    ''' file; "" when there is none.
    ''' </summary>
    Private Function FindSolutionFileName(projectDirectory As String) As String
        ' Walks from projectDirectory up through each Parent until the root, where Parent is
        ' Nothing. The first .sln whose text contains the upper-cased project file name is
        ' returned. This is a plain substring test on the whole file. An exception, such as an
        ' unreadable folder, ends the search with "".
        Try
            Dim projectName As String = FileNameWithoutDirectory.ToUpper
            Dim dir As IO.DirectoryInfo = New IO.DirectoryInfo(projectDirectory)
            While dir IsNot Nothing AndAlso dir.Exists
                For Each sln As IO.FileInfo In dir.GetFiles("*.sln")
                    If IO.File.ReadAllText(sln.FullName).ToUpper.Contains(projectName) Then Return sln.FullName
                Next
                dir = dir.Parent
            End While
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Id must be set before SyncFiles runs, because every relation insert and delete there uses
    ''' it.
    ''' </summary>
    Private Sub SyncDatabase()
        Try
            Me.Id = InsertOrFindProject(Me)
            SyncFiles()
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' Starts from the file ids stored for this project and crosses off each id found in VbFiles or
    ''' NonVbFiles, inserting a relation for any id not yet stored. XAML ids are crossed off but
    ''' never inserted here. Every id left over is deleted. For example, stored {1,2,3}, VbFiles ids
    ''' {1,4} and NonVbFiles {3} lead to inserting 4 and deleting 2.
    ''' </summary>
    Private Sub SyncFiles()
        Try
            Dim dbVbFiles As ArrayList = GetProjectFileRelations(Id)

            For Each file As VBFile In VbFiles.Values
                ' ArrayList.Contains and Remove compare boxed Integers by value, and Remove drops
                ' only the first occurrence.
                If dbVbFiles.Contains(file.Id) Then
                    dbVbFiles.Remove(file.Id)
                Else
                    InsertProjectFile(Id, file.Id)
                End If
            Next

            For Each fileId As Integer In NonVbFiles.Keys
                If dbVbFiles.Contains(fileId) Then
                    dbVbFiles.Remove(fileId)
                Else
                    InsertProjectFile(Id, fileId)
                End If
            Next

            If XamlFileIds IsNot Nothing Then
                For Each fileId As Integer In XamlFileIds
                    If dbVbFiles.Contains(fileId) Then
                        dbVbFiles.Remove(fileId) 'remove fileId from the list so it won't be deleted below
                    End If
                Next
            End If

            'delete files from ProjectFile table which are no longer used in project
            For Each fileId As Integer In dbVbFiles
                DeleteProjectFile(Me.Id, fileId)
            Next
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub


    ''' <summary>
    ''' Adds Microsoft.VisualBasic and mscorlib to every project, plus System.Xaml for WPF projects,
    ''' with no required framework. AddManualReference skips any name already present.
    ''' </summary>
    Protected Sub AddBuiltInReferences()
        Try
            'add built-in references.
            AddManualReference("Microsoft.VisualBasic", "")
            AddManualReference("mscorlib", "")
            If IsWPFProject() Then
                AddManualReference("System.Xaml", "")
            End If
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub
    ''' <summary>
    ''' A reference is added only when no assembly of that name exists. Name and AssemblyName both
    ''' get the given name, and ManuallyAdded marks the reference as added in code.
    ''' </summary>
    Public Sub AddManualReference(ByVal referenceName As String, Optional ByVal requiredTargetFramework As String = "") 'ex. "4.5"
        Try
            If Not References.ContainsAssemblyNamed(referenceName) Then
                Dim assemblyRef As New AssemblyReference
                assemblyRef.Name = referenceName
                assemblyRef.AssemblyName = referenceName
                assemblyRef.ManuallyAdded = True
                assemblyRef.Project = Me
                assemblyRef.RequiredTargetFramework = requiredTargetFramework
                References.Add(assemblyRef)
            End If
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' IsParsed is set only after the file loop and the database update finish. An exception
    ''' therefore leaves it False, and a later call parses every file again. Progress is reported as
    ''' the number of files done out of VbFiles.Count.
    ''' </summary>
    Public Sub Parse()
        Try
            If IsParsed Then Return
            Dim t0 As DateTime = Now
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "Parse")
            PctDoneComputer.StartNextTask()
            'parse all code files
            Dim nFilesComplete As Integer = 0
            Dim nNBrFiles As Integer = VbFiles.Count
            Dim fileLines As Integer = 0
            For Each file As VBFile In VbFiles.Values
                file.Parse()
                nFilesComplete += 1
                PctDoneComputer.SetCurrentTaskPctDone(nFilesComplete, nNBrFiles)
                ' A file whose m_Lines is Nothing reports 0 lines in its FileParsed event.
                If file.m_Lines Is Nothing Then
                    fileLines = 0
                Else
                    fileLines = file.LinesCount()
                End If
                ' The per-file event is suppressed for multi-project conversions and VBScript
                ' projects.
                If Not MultiProjectConversion AndAlso Not IsVBScriptProject() Then
                    RaiseConversionEvent(ModCommon.ConversionEventType.FileParsed, file.FileNameWithoutDirectory, fileLines, "")
                End If
            Next
            If Not IsVBScriptProject() Then
                'Update database
                Dim dbVbLinesOfCode As Integer
                Dim dbCommentLines As Integer
                Dim dbBlankLines As Integer
                GetProjectLines(Id, dbVbLinesOfCode, dbCommentLines, dbBlankLines)
                ' Only the stored code-line count is compared. The row is rewritten only when it
                ' differs from NbrPhysicalLines.
                If dbVbLinesOfCode <> NbrPhysicalLines() Then UpdateProjectVBLinesOfCode(Id, NbrPhysicalLines())
            End If
            IsParsed = True
            PctDoneComputer.EndTask()
            ' The time span covers everything from just before parsing to after EndTask.
            m_ParseTime = New TimeSpan(Now.Ticks - t0.Ticks)
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    Public Sub ResolveImplements()
        'This resolves all identifiers in the Implements clauses.  Must wait until after all classes have been parsed, otherwise, interfaces defined in other classes won't be found
        ' and they won't get the namespace on the interface identifiers
        Try
            PctDoneComputer.StartNextTask()
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveImplements")
            Dim classLines As LogicalLineCollection = Me.ClassLines
            ' Progress here counts classes, not files, because the total is the number of
            ' ClassLines in the project.
            Dim fileLinesCount As Integer = classLines.ContentsCount()
            Dim nComplete As Integer = 0
            For Each cl As ClassLine In classLines.Contents 'this will loop for every class in the project
                If cl.Interfaces Is Nothing Then
                    'no implements clauses so do nothing
                Else
                    For Each impClause As ImplementsClause In cl.Interfaces.Contents
                        For Each vcObject As VBConverterObject In impClause.Contents
                            ' Only identifier reference tokens inside each Implements clause are
                            ' resolved, each with ResolveIdentifier(True). Keywords and
                            ' punctuation in the clause are passed over.
                            If vcObject.IsIdentifierReferenceToken Then
                                With CType(vcObject, IdentifierReferenceToken)
                                    StatusMessage("Resolving interface: " & .Value)
                                    .ResolveIdentifier(True)
                                End With
                            End If
                        Next
                    Next
                End If
                nComplete += 1
                PctDoneComputer.SetCurrentTaskPctDone(nComplete, fileLinesCount)
            Next
            PctDoneComputer.EndTask()
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' For each local declaration, this pass binds unresolved first terms that match a defined name
    ''' within the lines in scope. A match is skipped when the term follows a New token or is a type
    ''' name. CheckEnumQualifiedThroughReference runs for every identifier in scope, matched or not.
    ''' </summary>
    Private Sub ResolveFirstTermsFromLocalVariables()
        'resolve the first terms for all identifiers as being fully scoped by the var name
        ' (includes local variables and routine arguments)
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveFirstTermsFromLocalVariables")
            For Each line As VariableDeclarationLine In LocalVariableDeclarationLines.Contents
                If line.Definitions IsNot Nothing Then
                    For Each def As VariableDefinition In line.Definitions.Contents
                        ' The name is compared in its target-language form, upper-cased, against
                        ' the upper-cased TermUpper of each first term.
                        Dim defUpper As String = def.Name.ToTargetLanguage("").ToUpper
                        For Each codeLine As LogicalLine In line.LinesInScope.Contents 'ex. for a routine argument variable, this will loop for each line in the routine. For a local variable it will be the lines in the block
                            For Each tok In codeLine.Tokens.Contents
                                If tok.IsIdentifierReferenceToken Then
                                    With CType(tok, IdentifierReferenceToken)
                                        Dim firstTerm As Term = .FirstTerm
                                        ' A term that already has a Definition is left alone, so
                                        ' an earlier binding wins over this one.
                                        If firstTerm.TermUpper = defUpper AndAlso firstTerm.Definition Is Nothing Then
                                            If tok.PrevLogicalToken IsNot Nothing AndAlso tok.PrevLogicalToken.IsNewToken Then
                                                'this is probably the first term on the left side of an assignment statement or a subroutine name being defined
                                            ElseIf tok.IsTypeName Then
                                                'It's a type name so do nothing
                                            Else
                                                firstTerm.Definition = def.Name
                                                firstTerm.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                                            End If
                                        End If
                                        CheckEnumQualifiedThroughReference(def.Name, firstTerm)
                                    End With
                                End If
                            Next
                        Next
                    Next
                End If
            Next
            ' Replacing the collection with an empty one means each declaration is processed once.
            ' A second call does nothing until new declarations are collected.
            LocalVariableDeclarationLines = New LogicalLineCollection
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    Private Sub ResolveFirstTermsFromClassAndSuperClasses()
        Try
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' For each routine in each VB file, binds first terms whose upper-cased text equals an
    ''' argument name to that argument, across all of the routine's lines. Type-name tokens and
    ''' terms that already have a Definition are skipped, so bindings from earlier passes stay.
    ''' </summary>
    Private Sub ResolveFirstTermsFromMethodArguments()
        'resolve the first terms for identifiers that refer to routine arguments
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveFirstTermsFromMethodArguments")
            Dim nResolved As Integer = 0
            Dim loopStartTime As DateTime = Now
            For Each file As VBFile In VbFiles.Values
                For Each m As RoutineLineAbstract In file.RoutineLineAbstractLines.Contents
                    For Each associatedVariable As ArgumentDefinition In m.Arguments.Contents
                        Dim varNameUpper As String = associatedVariable.Name.Value.ToUpper
                        For Each codeLine As LogicalLine In m.AllLogicalLines.Contents
                            For Each identifier As IdentifierReferenceToken In codeLine.IdentifierReferenceTokens().Contents
                                With identifier
                                    If .FirstTerm.TermUpper = varNameUpper AndAlso
                                                Not .IsTypeNameToken AndAlso
                                                .FirstTerm.Definition Is Nothing AndAlso
                                                Not .IsTypeName Then
                                        .FirstTerm.Definition = associatedVariable.Name
                                        .FirstTerm.ResolutionType = ModResolutionTypes.ResolutionType.ARGUMENT
                                        nResolved += 1
                                    End If
                                End With
                            Next
                        Next
                    Next
                Next
            Next
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub

    ''' <summary>
    ''' For every With block in every VB file, each non-type identifier first gets AppendWithPrefix.
    ''' If its first term then equals the With variable name, it is bound to the expression's
    ''' variable definition. Unlike the other passes, this overwrites any existing Definition.
    ''' </summary>
    Private Sub ResolveFirstTermsFromWithVariables()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveFirstTermsFromWithVariables")
            Dim nResolved As Integer = 0
            Dim loopStartTime As DateTime = Now
            For Each file As VBFile In VbFiles.Values
                For Each withStatement As WithLine In file.AllWithLines().Contents
                    ' WithLine entries with no Expression are passed over, so only lines that
                    ' carry an Expression have their identifiers bound.
                    If withStatement.Expression Is Nothing Then
                        'ExpressionLine = Nothing if not a With statement and we're just looking for the end of the With block
                    Else
                        Dim variableNameUpper As String = withStatement.WithVariableName.ToUpper
                        For Each codeLine As LogicalLine In withStatement.AllLogicalLines.Contents
                            For Each identifier As IdentifierReferenceToken In codeLine.IdentifierReferenceTokens.Contents
                                With identifier
                                    If .IsTypeNameToken Then
                                        'do nothing - it's a class/namespace name
                                    Else
                                        ' This runs before the first-term test, so the test sees
                                        ' the term after any prefix has been added.
                                        .AppendWithPrefix()
                                        If .FirstTerm.TermUpper = variableNameUpper Then
                                            .FirstTerm.Definition = withStatement.Expression.VariableDefinition.Name
                                            .FirstTerm.ResolutionType = ModResolutionTypes.ResolutionType.WITH_VARIABLE
                                            nResolved += 1
                                        End If
                                    End If
                                End With
                            Next
                        Next
                    End If
                Next
            Next
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub


End Class
