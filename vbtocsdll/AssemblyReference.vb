' Holds one reference from a project to an external assembly: the attributes read from the project
' file, the lazy search that locates and loads the assembly, and the text written back out as a
' reference entry. The default Item property runs the search on first access. It tries a fully
' qualified name, then project references, smart-device SDK folders, package/project GUID lookups,
' hint paths and conventional bin folders, name-based loading, a recursive scan of the project
' directory and finally type-library interop. The result is cached in ExternalAssembly, and
' TriedToLoadAssembly stops later accesses from searching again until ReloadAssembly clears both.
' After loading, extension methods from the assembly's sealed types are indexed into dictionaries
' owned by the project, which every reference of that project shares. Export, class lookup and
' version members all go through Assembly, so any of them can trigger the first load.
Imports System.Reflection
Imports System.Text
Imports System.IO
Imports System.Runtime.CompilerServices

Public NotInheritable Class AssemblyReference
    Inherits VBConverterObject
    ''' <summary>
    ''' Short reference name; it builds candidate file names such as Name &amp; ".dll" and is
    ''' compared with a project's AssemblyName when projects are scanned.
    ''' </summary>
    Public Name As String
    Public AssemblyName As String
    ''' <summary>
    ''' Candidate path for the file; Item expands build macros in it and may overwrite it with
    ''' whichever probed file exists.
    ''' </summary>
    Public HintPath As String
    ''' <summary>
    ''' Owning project; most search paths start from Project.Directory, so the loading methods
    ''' expect it to be set.
    ''' </summary>
    Public Project As VBProjectFile
    ''' <summary>
    ''' Cached load result; Nothing until Item has run, and again after ReloadAssembly.
    ''' </summary>
    Public ExternalAssembly As ExternalAssembly
    ''' <summary>
    ''' Type-library GUID; a non-empty value sends Item down the interop path and names the folder
    ''' ConvertTlbFileToDll writes into.
    ''' </summary>
    Public Guid As String
    ''' <summary>
    ''' Together with VersionMinor, matched as the text "Major.Minor" inside GAC version folder
    ''' names.
    ''' </summary>
    Public VersionMajor As String
    Public VersionMinor As String
    Public Lcid As String
    ''' <summary>
    ''' The value "aximp" turns on import-definition registration and the AxInterop file search.
    ''' </summary>
    Public WrapperTool As String
    ''' <summary>
    ''' Both this and PackageGuid must be non-empty before a lookup by GUID is attempted.
    ''' </summary>
    Public ProjectGuid As String
    Public PackageGuid As String
    ''' <summary>
    ''' Consulted only when ForceRequiredTargetFramework is True, to look in that framework's
    ''' folders first.
    ''' </summary>
    Public RequiredTargetFramework As String
    ''' <summary>
    ''' Records the file the assembly was loaded from, and several loaders write it. An empty value
    ''' with no assembly is what allows Item's recursive directory scan.
    ''' </summary>
    Public FileName As String
    'Has the file for the assembly reference been tried to open
    Public TriedToLoadAssembly As Boolean = False
    Public ManuallyAdded As Boolean = False
    ''' <summary>
    ''' Routes Item to LoadProjectReference instead of the file-based search.
    ''' </summary>
    Public IsProjectReference As Boolean
    ''' <summary>
    ''' For project references, the path of the referenced project file that
    ''' ProjectReferenceAssemblyName parses.
    ''' </summary>
    Public Include As String
    ''' <summary>
    ''' Zero means the id has not been fetched yet.
    ''' </summary>
    Private _Id As Integer
    ''' <summary>
    ''' When set, Item first tries to load by this display name before any file search.
    ''' </summary>
    Public FullyQualifiedName As String
    ''' <summary>
    ''' Set by LoadAssemblyFromName to the framework-specific path it tried.
    ''' </summary>
    Public FileNameForCompiler As String
    Public ForceRequiredTargetFramework As Boolean = False
    ''' <summary>
    ''' Clearing both the cache and the attempt flag makes the next Item access search from scratch;
    ''' FileName, HintPath and _Id keep their values.
    ''' </summary>
    Public Sub ReloadAssembly()
        TriedToLoadAssembly = False
        ExternalAssembly = Nothing
    End Sub
    ''' <summary>
    ''' Fetched lazily from ModOleDb using the loaded assembly's full name. While no assembly is
    ''' available the field stays 0, so each read tries the lookup again.
    ''' </summary>
    Public Property Id() As Integer
        Get
            If _Id = 0 Then
                ' Me(True) is the default Item property, so reading Id can load the assembly and
                ' its extension methods.
                Dim assem = Me(True)
                If assem IsNot Nothing AndAlso Not assem.Assembly Is Nothing Then
                    _Id = ModOleDb.GetAssemblyId(assem.Assembly.FullName)
                End If
            End If
            Return _Id
        End Get
        Set(ByVal Value As Integer)
            _Id = Value
        End Set
    End Property
    ''' <summary>
    ''' Raises the GetAssemblyId conversion event with the loaded assembly's full name and then
    ''' returns IntDropoff. If no assembly is loaded, the dereference throws, and the exception is
    ''' reported and 0 returned.
    ''' </summary>
    Private Function GetId() As Integer
        Try
            Project.RaiseConversionEvent(ConversionEventType.GetAssemblyId, Me(True).Assembly.FullName, Nothing, "")

            Return IntDropoff
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Reading Id may trigger assembly loading before the cache file name is built.
    ''' </summary>
    Public Function KeywordCacheFileName() As String
        Return CacheFileName(Me.Id, "key")
    End Function
    ''' <summary>
    ''' Prefers the matching project inside this project's own solution and falls back to scanning
    ''' nearby folders with FindProjectFileForGuid. In both cases the referenced project's output
    ''' must already exist on disk; otherwise Nothing is returned. FileName is set to the output
    ''' file once it has been passed to AssemblyLoadFile.
    ''' </summary>
    Private Function LoadAssemblyFromPackageAndProjectGuids() As Assembly
        Try
            '12/7/08 Load the project referenced in this project's solution first.
            'Then try anywhere
            Dim solutionFile = Project.SolutionFile
            If Not solutionFile Is Nothing Then
                Dim refProject = ModMain.FindProject(solutionFile, PackageGuid, ProjectGuid)
                If Not refProject Is Nothing Then
                    Dim outputFile As String = refProject.OutputFileName
                    If File.Exists(outputFile) Then
                        Dim assem = AssemblyLoadFile(outputFile)
                        FileName = outputFile
                        Return assem
                    End If
                End If
            End If
            Dim proj = FindProjectFileForGuid(ProjectGuid)
            If Not proj Is Nothing Then
                Dim outputFile As String = proj.OutputFileName
                If File.Exists(outputFile) Then
                    Dim assem = AssemblyLoadFile(outputFile)
                    FileName = outputFile
                    Return assem
                End If
            End If

            Return Nothing
        Catch ex As Exception
            HandleException(Project, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Searches for a project file whose AssemblyName equals Name or whose ProjectGuid equals
    ''' searchGuid. The search starts at the current directory and climbs the tree. parentCount
    ''' reaches 4 after the fourth level, so at most the current directory and three ancestors are
    ''' searched, and never the drive root.
    ''' </summary>
    Private Function FindProjectFileForGuid(ByVal searchGuid As String) As VBProjectFile
        'Try looking for the file in subdirectories and parent directories
        Dim curDir As String = Directory.GetCurrentDirectory
        Dim testDir = curDir
        Dim parentCount As Integer = 0
        Dim fileCount As Integer = 0
        ' When the current directory is already the root, the loop body never runs and Nothing is
        ' returned.
        While testDir <> Directory.GetDirectoryRoot(curDir)
            For Each projectFileName As String In GetProjectFilesUnderDir(testDir)
                fileCount += 1
                ' fileCount is not reset per level, so the cap of 20 applies across all levels
                ' combined.
                If fileCount > 20 Then Return Nothing
                'Don't search too many files...this app is used when a file already does not exist...so it will be an exhaustive search
                Dim proj = New VBProjectFile(projectFileName, False)
                ' Each candidate is fully constructed as a VBProjectFile before it is compared,
                ' which is why the file count is capped.
                If Name = proj.AssemblyName OrElse proj.ProjectGuid = searchGuid Then
                    Return proj
                End If
            Next
            ' The parent's recursive listing includes the subtree already searched, so those files
            ' are opened again and count again toward the cap.
            testDir = Directory.GetParent(testDir).FullName
            parentCount += 1
            If parentCount > 3 Then Return Nothing
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns .vbproj files, then .vbdproj files, of this folder, followed depth-first by those of
    ''' each subfolder. An inaccessible folder makes Directory.GetFiles or GetDirectories throw, and
    ''' the exception propagates to the caller's handler.
    ''' </summary>
    Private Function GetProjectFilesUnderDir(ByVal dir As String) As ArrayList
        Dim projectFiles As New ArrayList

        For Each projectFile As String In Directory.GetFiles(dir, "*.vbproj")
            projectFiles.Add(projectFile)
        Next
        For Each projectFile As String In Directory.GetFiles(dir, "*.vbdproj")
            projectFiles.Add(projectFile)
        Next

        For Each subDir As String In Directory.GetDirectories(dir)
            projectFiles.AddRange(GetProjectFilesUnderDir(subDir))
        Next
        Return projectFiles
    End Function
    ''' <summary>
    ''' Tries interop sources in order: an AxInterop file for aximp references, bin\Interop.Name.dll
    ''' under the project, GAC folders, and finally a DLL generated from the registered type library
    ''' into the application data path. The first assembly that loads is returned and its path
    ''' stored in FileName.
    ''' </summary>
    Private Function LoadAssemblyFromInteropDll() As Reflection.Assembly
        Try
            Dim dllFileName As String = ""
            ' Registers Name as an import definition once; the ContainsKey check keeps the same
            ' key from being added twice.
            If WrapperTool = "aximp" AndAlso Not Project.ImportDefinitions.ContainsKey(Name) Then
                Project.ImportDefinitions.Add(Name, Name)
            End If

            ' The "AX" prefix test is case-insensitive. The prefix is stripped to form interop
            ' names, for example Name "AxFoo" gives "Interop.Foo.dll".
            If WrapperTool = "aximp" AndAlso UCase(Left(Name, 2)) = "AX" Then
                dllFileName = FindAxInteropFile()
                If dllFileName <> "" Then
                    ' When the project's bin folder holds the matching Interop file, it is copied
                    ' to the application data path unless a copy is already there.
                    Dim dllLocation = Project.Directory & "\bin\" & "Interop." & Right(Name, Name.Length - 2) & ".dll"
                    If File.Exists(dllLocation) Then
                        Dim appDataDllLocation = ApplicationDataPath() & "Interop." & Right(Name, Name.Length - 2) & ".dll"
                        If Not File.Exists(appDataDllLocation) Then
                            CopyFile(dllLocation, appDataDllLocation, Project)
                        End If
                    End If
                    Dim assem = AssemblyLoadFile(dllFileName)
                    If Not assem Is Nothing Then
                        FileName = dllFileName
                        Return assem
                    End If
                End If
            End If
            'We need to import the assembly.
            'Look for an assembly named "Interop.".append(this.Name) in the projectDirectory/bin.  If it is there,
            'import it.
            If Project IsNot Nothing Then
                ' Without a project, dllFileName keeps its earlier value (empty, or the AxInterop
                ' path) for the existence check below.
                dllFileName = Project.Directory & "\bin\" & "Interop." & Name & ".dll"
            End If
            If File.Exists(dllFileName) Then
                Dim assem = AssemblyLoadFile(dllFileName)
                If Not assem Is Nothing Then
                    FileName = dllFileName
                    Return assem
                End If
            End If

            'If the file isn't in the bin, look for it in the gac
            ' ****  C:\Windows\assembly\
            For Each gacPath In GACPaths()
                ' For Name "Foo", probes gacPath & "Foo\" with file FOO.DLL. If that folder is
                ' missing, it probes "Microsoft.Foo\" with MICROSOFT.FOO.DLL, adding the prefix to
                ' the file name only if it is not already there.
                Dim dir As String = gacPath & Name & "\"
                Dim gacFileName As String = UCase(Name & ".DLL")
                If Not Directory.Exists(dir) Then
                    dir = gacPath & "Microsoft." & Me.Name & "\"
                    If Not gacFileName Like UCase("MICROSOFT.*") Then gacFileName = "MICROSOFT." & gacFileName
                End If
                If Directory.Exists(dir) Then
                    Dim interopAssem = LoadInteropDllFromGAC(dir, gacFileName)
                    If Not interopAssem Is Nothing Then Return interopAssem
                End If
            Next

            'If the file does not exist, create the interop assembly then import the file
            'Create the interop assembly in the application data path.
            'This seems to cause more problems. However, I could find no other way to do this.
            ConvertTlbFileToDll(dllFileName)
            Dim assemb As Assembly
            ' A BadImageFormatException regenerates the file with replaceExisting and loads again.
            ' A missing file leaves assemb Nothing, yet FileName is still set to the path.
            Try
                assemb = AssemblyLoadFile(dllFileName)
            Catch ex As System.BadImageFormatException
                ConvertTlbFileToDll(dllFileName, True)
                assemb = AssemblyLoadFile(dllFileName)
            Catch ex2 As System.IO.FileNotFoundException

            End Try
            FileName = dllFileName
            Return assemb
        Catch ex As Exception
            HandleException(Project, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the first file named AxInterop.&lt;Name without its two-character prefix&gt;.dll
    ''' found in the folders that GetDirectories collects from the project directory. If nothing
    ''' matches, the function ends without a Return and yields Nothing, which VB's &lt;&gt; ""
    ''' treats the same as an empty string.
    ''' </summary>
    Private Function FindAxInteropFile() As String
        Try
            Dim interopName As String = "AxInterop." & Right(Name, Name.Length - 2) & ".dll"
            Dim directories As New ArrayList
            GetDirectories(Project.Directory, directories)
            For Each dir As String In directories
                For Each foundFile As String In Directory.GetFiles(dir, interopName)
                    Return foundFile
                Next
            Next
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Generated interop files live in ApplicationDataPath &amp; Guid &amp; "\" and are named
    ''' Name.dll; doubled backslashes are collapsed first. A file is generated only when none exists
    ''' yet or replaceExisting is set, and only when the GUID maps to a type library name.
    ''' </summary>
    Private Sub ConvertTlbFileToDll(ByRef targetFileName As String, Optional ByVal replaceExisting As Boolean = False)
        Dim dir As String = ApplicationDataPath() & Guid & "\"
        dir = Replace(dir, "\\", "\")
        If Not Directory.Exists(dir) Then
            CreateDirectory(dir)
        End If
        targetFileName = dir & Me.Name & ".dll"

        If Not File.Exists(targetFileName) Or replaceExisting Then
            ' An empty type library name skips generation, so the caller then loads a file that
            ' may not exist.
            Dim typeLibrary As String = GetTypeLibNameForGuid(Guid)
            If typeLibrary <> "" Then
                Dim importer As New TypeLibImporter(typeLibrary)
                If Not importer Is Nothing Then
                    importer.ConvertToAssembly(Name & ".dll", dir)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Makes two passes over the version folders under dir: first only those whose name contains
    ''' "VersionMajor.VersionMinor", then all of them. For VersionMajor "2" and VersionMinor "0" the
    ''' first pass uses the pattern "*2.0*". A file counts when its upper-cased name equals
    ''' gacFileName, which is already upper case.
    ''' </summary>
    Private Function LoadInteropDllFromGAC(ByVal dir As String, ByVal gacFileName As String) As Assembly
        'We are passed a path to an assembly under the gac.  There are several different version directories under the base directory.
        'we want to traverse every one looking for the current version and if it is found, this becomes the assembly reference
        For Each versionDir As String In Directory.GetDirectories(dir)
            If versionDir Like "*" & VersionMajor & "." & VersionMinor & "*" Then
                For Each gacFile As String In Directory.GetFiles(versionDir)
                    ' FileName is assigned for every file examined, so a search that finds nothing
                    ' leaves it holding the last file visited.
                    Me.FileName = gacFile
                    Dim parts = Split(Me.FileName, "\")
                    If parts(UBound(parts)).ToUpper = gacFileName Then
                        Dim interopAssem As Assembly
                        Try
                            ' A load failure is absorbed so the remaining files and folders are
                            ' still tried.
                            interopAssem = AssemblyLoadFile(Me.FileName)
                        Catch ex As Exception
                            interopAssem = Nothing
                        End Try
                        If Not interopAssem Is Nothing Then Return interopAssem
                    End If
                Next
            End If
        Next
        'if we didn't find a version directory that matched, then, well, we just take the first one
        For Each versionDir As String In Directory.GetDirectories(dir)
            For Each gacFile As String In Directory.GetFiles(versionDir)
                Me.FileName = gacFile
                Dim parts = Split(Me.FileName, "\")
                If parts(UBound(parts)).ToUpper = gacFileName Then
                    Dim interopAssem As Assembly
                    Try
                        interopAssem = AssemblyLoadFile(Me.FileName)
                    Catch ex As Exception
                        interopAssem = Nothing
                    End Try
                    If Not interopAssem Is Nothing Then Return interopAssem
                End If
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Tries loaders from the most specific to the least: a framework-specific path when forced,
    ''' loading by partial name, relative bin, bin\Debug and bin\Release paths, then the project's
    ''' OutputPath. Each failure is swallowed so the next candidate runs. A null name returns
    ''' Nothing immediately.
    ''' </summary>
    Public Function LoadAssemblyFromName(ByVal name As String) As Assembly
        Dim loadedAssembly As Assembly = Nothing
        If name Is Nothing Then Return Nothing

        If RequiredTargetFramework <> "" AndAlso ForceRequiredTargetFramework Then
            'First try with a hint path of the target framework version this assembly
            'was built for
            Me.FileNameForCompiler = AssemblyFileNameForTargetFramework(name, RequiredTargetFramework)
            Try
                ' An empty FileNameForCompiler (no framework match) simply makes this attempt
                ' throw or fail, falling through to partial-name loading.
                loadedAssembly = AssemblyLoadFrom(FileNameForCompiler)
                If Not loadedAssembly Is Nothing Then Return loadedAssembly
            Catch ex As Exception
            End Try
        End If

        Try
            loadedAssembly = AssemblyLoadWithPartialName(name)
        Catch ex As Exception
        End Try
        If Not loadedAssembly Is Nothing Then Return loadedAssembly

        'If you get an error when loading an assembly from the Global Assembly Cache using Load (for example, if the assembly was renamed), 
        'LoadFrom can be used to circumvent some loader security checks. That is,LoadFrom is more forgiving of version and name mismatches 
        'than Load. Thus, it is preferable to use LoadFrom as opposed to the static method Assembly.LoadFile when loading dependent assemblies.

        'Try to load the assembly from the local directory...possibly reference has been reset
        Try
            loadedAssembly = AssemblyLoadFrom("bin\" & name & ".dll")
        Catch ex As Exception
        End Try
        If Not loadedAssembly Is Nothing Then Return loadedAssembly

        'Look in the debug and release directories
        Try
            loadedAssembly = AssemblyLoadFrom("bin\Debug\" & name & ".dll")
        Catch ex As Exception
        End Try
        If Not loadedAssembly Is Nothing Then Return loadedAssembly

        Try
            ' This result is not checked before the OutputPath step; it is kept unless the
            ' OutputPath file loads and replaces it.
            loadedAssembly = AssemblyLoadFrom("bin\Release\" & name & ".dll")
        Catch ex As Exception
        End Try

        If Not Project Is Nothing AndAlso Not Project.OutputPath Is Nothing Then
            'This is the path location under the same location as the project directory
            Dim dllLocation As String = Project.OutputPath & name & ".dll"
            If File.Exists(dllLocation) Then
                Try
                    loadedAssembly = AssemblyLoadFrom(dllLocation)

                Catch ex As Exception
                End Try
            End If
        End If
        Return loadedAssembly
    End Function

    ''' <summary>
    ''' Maps a reference name to a DLL for one framework version. For example, "4.0" becomes "v4.0"
    ''' and the search covers %windir%\Microsoft.NET\Framework\v4.0*\Name.dll. Failing that, the "v"
    ''' is dropped and GAC folders gacPath &amp; Name are searched for version subfolders starting
    ''' with "4.0". The result is "" when nothing is found.
    ''' </summary>
    Private Function AssemblyFileNameForTargetFramework(ByVal referenceName As String, targetFramework As String) As String
        'targetFramework = v4.0
        Try

            If Not targetFramework Like "v*" Then
                targetFramework = "v" & targetFramework
            End If
            Dim frameworkPath = System.Environment.GetEnvironmentVariable("windir") & "\Microsoft.NET\Framework"
            ' If the framework folder does not exist, GetDirectories throws, the handler returns
            ' "", and the GAC search is skipped.
            Dim theDir As New DirectoryInfo(frameworkPath)
            For Each dir As DirectoryInfo In theDir.GetDirectories(targetFramework & "*")
                Dim candidate = dir.FullName & "\" & referenceName & ".dll"
                If File.Exists(candidate) Then
                    Return candidate
                End If
            Next
            'Couldn't find it in the framework directory. Try the gac
            'c:\Windows\assembly\gac\Microsoft.Shell

            targetFramework = Mid(targetFramework, 2)
            For Each gacPath In GACPaths()
                Dim gacNameDir = gacPath & referenceName
                If Directory.Exists(gacNameDir) Then 'c:\Windows\assembly\Microsoft.Shell
                    For Each dir As String In Directory.GetDirectories(gacNameDir)
                        If dir Like gacNameDir & "\" & targetFramework & "*" Then
                            Dim candidate = dir & "\" & referenceName & ".dll"
                            If File.Exists(candidate) Then
                                Return candidate
                            End If
                        End If
                    Next
                End If

            Next
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Loads the built output of a referenced project, first from the path
    ''' ProjectReferenceAssemblyName works out, then by package/project GUID. When neither yields an
    ''' assembly, the current ExternalAssembly is returned unchanged, which is Nothing when called
    ''' from Item's first load.
    ''' </summary>
    Private Function LoadProjectReference() As ExternalAssembly
        Try
            Dim proj As String = ProjectReferenceAssemblyName()
            Dim referencedAssembly As Assembly = Nothing
            Try
                If proj.Trim.Length <> 0 Then referencedAssembly = AssemblyLoadFrom(proj)
            Catch ex As Exception
                HandleException(ex)
            End Try
            If Not referencedAssembly Is Nothing Then
                Return New ExternalAssembly(referencedAssembly, Me)
            End If
            ' The non-short-circuit And evaluates both comparisons; either GUID being empty skips
            ' the lookup.
            If PackageGuid <> "" And ProjectGuid <> "" Then
                referencedAssembly = LoadAssemblyFromPackageAndProjectGuids()
            End If
            If Not referencedAssembly Is Nothing Then Return New ExternalAssembly(referencedAssembly, Me)
            Return ExternalAssembly
        Catch ex As Exception
            HandleException(ex)
            Return ExternalAssembly
        End Try

    End Function
    ''' <summary>
    ''' Works out the built file of the project named by Include. It reads OutputType, AssemblyName
    ''' and every OutputPath from the project XML, then tries each output path, then the current
    ''' project's folder, then walks up from the project file's folder. For example, Include
    ''' C:\src\Lib\Lib.vbproj with OutputPath bin\Debug\, AssemblyName Lib and OutputType Library
    ''' gives C:\src\Lib\bin\Debug\Lib.dll. Returns "" when nothing is found.
    ''' </summary>
    Public Function ProjectReferenceAssemblyName() As String
        Try
            'This is a reference to another project.  Find it by looking up where the project reference is and search upwards
            'For the vbproj file.
            If File.Exists(Include) Then
                'The first thing we need to do is look
                'in the outputpath of the included project
                Dim errorCount As Integer = 0

                Dim doc As Xml.XmlDocument
                ' Retries loading when the file is locked: attempts 1 to 4 each sleep 500 ms, and
                ' the fifth IOException is reported and "" returned, so about two seconds of
                ' waiting at most.
                Do
                    doc = New Xml.XmlDocument
                    Try
                        doc.Load(Include)
                        Exit Do
                    Catch ex2 As System.IO.IOException
                        errorCount += 1
                        If errorCount < 5 Then
                            System.Threading.Thread.Sleep(500)
                        Else
                            HandleException(ex2)
                            Return ""
                        End If
                    Catch ex As Exception
                        HandleException(ex)
                        Return ""
                    End Try
                Loop

                Dim outputType = XmlNodeInnerText(doc, "OutputType")
                Dim referencedAssemblyName = XmlNodeInnerText(doc, "AssemblyName")

                ' A project usually has one OutputPath per build configuration; duplicates are
                ' dropped so each distinct path is probed once.
                Dim nodes = XmlNodesNamed(doc, "OutputPath")
                Dim usesSolutionDir As Boolean = False
                Dim outputPathList As New ArrayList
                For Each node As Xml.XmlNode In nodes
                    Dim outputPath = node.InnerText
                    Dim inStrResult As Integer = InStr(outputPath, "$(SolutionDir)")
                    ' $(SolutionDir) is replaced only when the owning project has a solution file;
                    ' otherwise the macro text stays in the path.
                    If inStrResult > 0 AndAlso Me.Project IsNot Nothing AndAlso
                        Me.Project.SolutionFile IsNot Nothing Then
                        'This can happen with a project reference in a module
                        usesSolutionDir = True
                        Dim solutionDir As String
                        solutionDir = Me.Project.SolutionFile.Directory
                        ' Ensures the solution folder ends with a backslash so it joins cleanly
                        ' with the rest of the path.
                        If solutionDir.Length > 0 AndAlso Right(solutionDir, 1) <> "\" Then
                            solutionDir = solutionDir & "\"
                        End If
                        outputPath = Replace(outputPath, "$(SolutionDir)", solutionDir)
                    End If
                    If Not outputPathList.Contains(outputPath) Then
                        outputPathList.Add(outputPath)
                    End If
                Next

                ' Everything up to and including the last backslash of Include becomes the base
                ' folder. Without a backslash, both the output-path probes and the upward search
                ' are skipped.
                Dim location As Integer = InStrLast(Include, "\")
                Dim searchableDir As String = ""
                If location <> 0 Then
                    searchableDir = Left(Include, location)
                    For Each outputPath As String In outputPathList

                        Dim candidateFile As String
                        ' usesSolutionDir is set once for the whole list, so after any path
                        ' contained the macro, every candidate is used as-is without the project
                        ' folder prefix.
                        If usesSolutionDir Then
                            candidateFile = outputPath & referencedAssemblyName
                        Else
                            candidateFile = searchableDir & outputPath & referencedAssemblyName

                        End If

                        ' Any OutputType other than "Library" (for example Exe or WinExe) is
                        ' probed with an .exe extension.
                        If outputType = "Library" Then
                            candidateFile = candidateFile & ".dll"
                        Else
                            candidateFile = candidateFile & ".exe"
                        End If
                        If File.Exists(candidateFile) Then
                            'Seems to have a problem with security in Vista.
                            Dim assem As Assembly = AssemblyLoadFrom(candidateFile)
                            ' A candidate is returned only if it actually loads; otherwise the
                            ' next output path is tried.
                            If Not assem Is Nothing Then
                                Return candidateFile
                            End If
                        End If
                    Next
                End If

                'Try the project output path
                Dim fileString As String
                ' Dereferences Project, so an unset project throws here and the handler returns
                ' "".
                fileString = Project.Directory & "\" & referencedAssemblyName & ".dll"
                If File.Exists(fileString) Then Return fileString

                'If it is not there, try searching up the directory tree to find the dll.
                'What will determine how far to search up the tree - the length of the search,
                'wait, we could add a rule that it would only search up to but not including the dir
                'with the solution file as otherwise it could search up into a huge directory tree

                Dim assemDll As String = If(referencedAssemblyName <> "", referencedAssemblyName, Me.Name) & ".dll"
                If searchableDir <> "" Then
SearchForDll:
                    ' Searches the current level and its subfolders for the DLL, then moves to the
                    ' parent and repeats until it is found or the root is reached.
                    fileString = SearchSubDirectoriesForFile(searchableDir, assemDll, Project.Id)
                    If fileString = "" Then
                        Dim info As System.IO.DirectoryInfo = System.IO.Directory.GetParent(searchableDir)
                        ' Directory.GetParent returns Nothing at a root, which ends the climb with
                        ' "".
                        If info Is Nothing Then Return ""

                        Dim parentDir As String = info.FullName
                        If parentDir = searchableDir Then
                            Return ""
                        Else
                            searchableDir = parentDir
                            GoTo SearchForDll
                        End If
                    End If
                    ' A file that is found but yields no assembly falls through to the final
                    ' Return "".
                    If Not AssemblyLoadFrom(fileString) Is Nothing Then Return fileString
                End If
            End If
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Equivalent to Me(True): loads on first use and indexes extension methods.
    ''' </summary>
    Public ReadOnly Property Assembly() As ExternalAssembly
        Get
            Return Item(True)
        End Get
    End Property

    ''' <summary>
    ''' Default property that loads the assembly at most once per TriedToLoadAssembly cycle and
    ''' caches it in ExternalAssembly. ShouldLoadExtensionMethods lets LoadExtensionMethods read the
    ''' assembly through Me(False) without recursing into itself. All branches converge on
    ''' AssemblyLoaded.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal ShouldLoadExtensionMethods As Boolean) As ExternalAssembly

        Get
            Dim candidate As String
            Dim assem As Assembly

            Try
                ' The flag is set before any attempt, so a failed search, or one interrupted by an
                ' exception, is not repeated; later calls just return the cached value.
                If ExternalAssembly Is Nothing AndAlso Not TriedToLoadAssembly Then
                    ' The progress event is suppressed during multi-project conversions.
                    If Not Project Is Nothing AndAlso Not Project.MultiProjectConversion Then
                        Project.RaiseConversionEvent(ConversionEventType.LoadingAssembly, Nothing, Nothing, Name)
                    End If
                    TriedToLoadAssembly = True

                    assem = Nothing
                    If FullyQualifiedName <> "" Then
                        Try
                            ' A Nothing result without an exception still ends the search, because
                            ' the jump happens regardless.
                            assem = AssemblyLoad(FullyQualifiedName)
                            ExternalAssembly = New ExternalAssembly(assem, Me)
                            GoTo AssemblyLoaded
                        Catch ex As Exception
                        End Try
                    End If

                    ' Project references end the search here whatever LoadProjectReference
                    ' returns.
                    If IsProjectReference Then
                        ExternalAssembly = LoadProjectReference()
                        GoTo AssemblyLoaded
                    ElseIf Not Project Is Nothing AndAlso Project.IsSmartDeviceProject Then
                        assem = LoadSmartDeviceAssembly()
                        If Not assem Is Nothing Then
                            ExternalAssembly = New ExternalAssembly(assem, Me)
                            GoTo AssemblyLoaded
                        End If
                    End If

                    ' Without a Guid the reference is treated as a plain .NET assembly; with one,
                    ' it goes to the COM interop path.
                    If Guid = "" Then  'Libraries have GUID's
                        'Try to find the project by searching for the project that is referenced in the solution file
                        If PackageGuid <> "" AndAlso ProjectGuid <> "" Then
                            assem = LoadAssemblyFromPackageAndProjectGuids()
                            'package Guid and Project Guid are written out by VS2003 but not VS2005 and VS2008
                        Else

                            ' FileName may already hold a path from the project file or from an
                            ' earlier search.
                            If Not FileName Is Nothing Then
                                Try
                                    assem = AssemblyLoadFile(FileName)
                                Catch ex As Exception

                                End Try
                            End If

                            'Look only if the assembly was not found yet.
                            If assem Is Nothing AndAlso HintPath IsNot Nothing AndAlso HintPath <> "" Then
                                ' Macro expansion is written back, so HintPath stays expanded for
                                ' later output.
                                HintPath = ReplaceBuildMacros(HintPath)

                                If Not File.Exists(HintPath) Then
                                    'Check if a windows directory has been specified when there is not one.
                                    If InStr(HintPath, "\WINDOWS\") Then
                                        Dim winBusy As String = HintPath.Replace("\WINDOWS\", "\WINNT\")
                                        If File.Exists(winBusy) Then
                                            HintPath = winBusy
                                        Else
                                            ' Jumps into the Else block so a missing WINNT variant
                                            ' falls back to the same folder probes.
                                            GoTo BusyTryTwo
                                        End If
                                    Else
BusyTryTwo:
                                        Dim extension As String = ".dll"
                                        ' The probes keep the hint path's kind: an .EXE hint
                                        ' searches for Name.exe, anything else for Name.dll.
                                        If HintPath.ToUpper Like "*.EXE" Then extension = ".exe"
                                        'If not in the dll, try looking in the project <output path>
                                        'These are two examples of output path
                                        'BIN\debug\bin\
                                        'BIN\Release\BIN
                                        'Also, just check 2nd-level directories
                                        'The project output path for vs2005 projects is different.

                                        If Not Me.Name.ToUpper Like "SYSTEM.*" Then
                                            candidate = Project.Directory & "\" & Me.Name & extension
                                            If File.Exists(candidate) Then
                                                HintPath = candidate
                                                GoTo BusyLoadAssembly
                                            End If
                                            'Look in the bin directory
                                            candidate = Project.Directory & "\" & "bin\" & Me.Name & extension
                                            If File.Exists(candidate) Then
                                                HintPath = candidate
                                                GoTo BusyLoadAssembly
                                            End If
                                            candidate = Project.Directory & "\" & "debug\bin\" & Me.Name & extension
                                            If File.Exists(candidate) Then
                                                HintPath = candidate
                                                GoTo BusyLoadAssembly
                                            End If
                                            candidate = Project.Directory & "\" & "release\bin\" & Me.Name & extension
                                            If File.Exists(candidate) Then
                                                HintPath = candidate
                                                GoTo BusyLoadAssembly
                                            End If
                                            candidate = Project.Directory & "\bin\" & "debug\" & Me.Name & extension
                                            If File.Exists(candidate) Then
                                                HintPath = candidate
                                                GoTo BusyLoadAssembly
                                            End If
                                            candidate = Project.Directory & "\bin\" & "release\" & Me.Name & extension
                                            If File.Exists(candidate) Then
                                                HintPath = candidate
                                                GoTo BusyLoadAssembly
                                            End If

                                        End If
                                    End If
                                End If
' Also reached when HintPath already existed or no probe matched, in which case the expanded hint
' path itself is tried.
BusyLoadAssembly:

                                Try
                                    assem = AssemblyLoadFrom(HintPath)
                                Catch ex As Exception

                                End Try

                            End If
                            'Load from the name only...
                            If assem Is Nothing Then assem = LoadAssemblyFromName(Me.Name)
                        End If
                    Else
                        assem = LoadAssemblyFromInteropDll()
                    End If

                    'If an assembly is not found by this point like Microsoft.SharePoint,
                    'try to find it in the current project directory and subdirectories
                    If Not CurrentProject Is Nothing AndAlso CurrentProject.IsNotVS2003 AndAlso
                        assem Is Nothing AndAlso FileName = "" AndAlso Not Me.Name = "" AndAlso
                        Not Project Is Nothing Then

                        'It might be in a build output directory.

                        Try
                            Dim files() As String = Directory.GetFiles(Project.Directory, Me.Name & ".dll", System.IO.SearchOption.AllDirectories)

                            For Each foundFile As String In files
                                Try
                                    assem = AssemblyLoadFile(foundFile)
                                    If Not assem Is Nothing Then Exit For
                                Catch ex As Exception
                                End Try
                            Next

                        Catch ex As Exception
                            HandleException(ex)
                        End Try
                    End If

                    ' Interop is tried once more as a last resort even for references without a
                    ' Guid.
                    If assem Is Nothing Then assem = LoadAssemblyFromInteropDll()

                    ' An ExternalAssembly is created even when assem is Nothing, so callers test
                    ' its Assembly member rather than the wrapper.
                    ExternalAssembly = New ExternalAssembly(assem, Me)
                End If
AssemblyLoaded:
                ' Runs on every access, not only the first; LoadExtensionMethods itself skips
                ' assemblies already recorded in ExternalExtensionAssemblies.
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                    If ShouldLoadExtensionMethods Then LoadExtensionMethods()
                End If
                Return ExternalAssembly
            Catch ex As Exception
                HandleException(Project, ex)
                Return ExternalAssembly
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Picks a CompactFramework SDK version and loads Name.dll from its WindowsCE folder, falling
    ''' back to the first Name.dll anywhere under the SDK folder. The CurrentProject checks run
    ''' after the target-framework mapping and override it, with the VS2008-or-greater check applied
    ''' last. Any exception returns Nothing silently.
    ''' </summary>
    Private Function LoadSmartDeviceAssembly() As Assembly
        'C:\Program Files (x86)\Microsoft.NET\SDK\CompactFramework\v2.0\WindowsCE
        Try
            Dim frameWorkVersion As String = ""
            If Me.Project IsNot Nothing AndAlso Me.Project.TargetFrameworkVersion <> "" Then
                If Me.Project.TargetFrameworkVersion Like "v2.*" Then
                    frameWorkVersion = "v2.0"
                ElseIf Me.Project.TargetFrameworkVersion Like "v3.*" Then
                    frameWorkVersion = "v3.5"
                End If
            End If
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                frameWorkVersion = "v2.0"
            End If
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                frameWorkVersion = "v3.5"
            End If

            ' The concatenation always yields a non-empty string, so the <> "" test passes and
            ' DirectoryExists decides whether the folder is used.
            Dim sdkDirectory As String = Environment.GetEnvironmentVariable("ProgramFiles(x86)") & "\Microsoft.NET\SDK\CompactFramework\"
            If sdkDirectory <> "" AndAlso DirectoryExists(sdkDirectory) Then
                Dim deviceFile As String
                deviceFile = sdkDirectory & frameWorkVersion & "\WindowsCE\" & Name & ".dll"
                If FileExists(deviceFile) Then Return AssemblyLoadFile(deviceFile)
            End If

            For Each foundFile As String In GetFilesInSubdirectories(sdkDirectory, Name & ".dll")
                Return AssemblyLoadFile(foundFile)
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Indexes extension methods of the loaded assembly into Project.ExternalExtensionMethods,
    ''' keyed by the first parameter's simple type name and then by upper-cased method name, with a
    ''' list of overloads. Assemblies matched by the Select below return early. A stored count of 0
    ''' skips scanning, and -1 means the count is unknown, so it is computed here and saved.
    ''' </summary>
    Private Sub LoadExtensionMethods()
        If ExternalAssembly Is Nothing OrElse ExternalAssembly.Assembly Is Nothing Then Return

        'These assemblies already have the extension methods loaded.
        Select Case ExternalAssembly.Name
            Case "Microsoft.VisualBasic", "System", "System.Data", "System.Drawing", "System.Deployment", "ADODB",
                "System.Windows.Forms"
                Return
            ' Only the 3.0 versions return; other versions of these two assemblies leave the
            ' Select and are scanned.
            Case "PresentationCore", "PresentationFramework"
                If InStr(ExternalAssembly.FullName, "Version=3.0") > 0 Then
                    Return
                End If
            Case Else
                ' The empty Then branch exempts these prefixes from the version check below, so
                ' they are always scanned.
                If ExternalAssembly.Name Like "Infragistics2.*" OrElse
                   ExternalAssembly.Name Like "Interop.*" OrElse
                   ExternalAssembly.Name Like "CrystalDecisions.*" OrElse
                   ExternalAssembly.Name Like "Microsoft.Practices.*" Then 'Microsoft.Enterprise.Library.Caching 4.0.50524.0
                Else
                    If ExternalAssembly.Name Like "Microsoft.*" OrElse
                        ExternalAssembly.Name Like "System.*" Then
                        ' Other names beginning with Microsoft. or System. are skipped only for
                        ' versions 1.0 and 2.0; later versions are scanned.
                        If InStr(ExternalAssembly.FullName, "Version=1.0") > 0 OrElse
                            InStr(ExternalAssembly.FullName, "Version=2.0") > 0 Then
                            'The assemblies are loaded
                            Return
                        End If

                    End If
                End If
        End Select

        'Make sure the assembly has not already been loaded
        If Project IsNot Nothing AndAlso Not Project.ExternalExtensionAssemblies.ContainsKey(ExternalAssembly.FullName) Then
            'Loading the assembly here.
            Dim iNbr As Integer = ModOleDb.GetNbrExtensionMethodsForAssembly(Me(False).FullName)
            'No extension methods in this assembly. Just return
            If iNbr = 0 Then Return
            'Now just look at all the types with extension methods and classes and load them.
            Dim theTypes() As Type = Nothing
            Try
                ' If some types fail to load, the ones that loaded are scanned. On any other
                ' error theTypes is still Nothing and the method returns without scanning.
                theTypes = ExternalAssembly.Assembly.GetTypes
            Catch ex As Reflection.ReflectionTypeLoadException
                ' FindAll removes the null slots left by types that failed to load; a null Types
                ' array leaves theTypes Nothing and the method returns.
                If ex.Types IsNot Nothing Then theTypes = Array.FindAll(ex.Types, Function(t) t IsNot Nothing)
                If theTypes Is Nothing Then Return
            Catch ex As Exception
                HandleException(ex)
                If theTypes Is Nothing Then Return
            End Try

            Dim nestedExtensionMethods = Project.ExternalExtensionMethods
            Dim numberExtensionMethods As Integer = 0
            For Each theType In theTypes
                ' Extension methods can only be declared in modules or static classes, both of
                ' which are sealed in metadata, so other types are skipped.
                If theType.IsSealed Then
                    For Each theMethod In theType.GetMethods
                        If theMethod.IsDefined(GetType(ExtensionAttribute), False) Then
                            Dim firstParam As String = Nothing
                            Try
                                ' A method with no parameters throws here and is skipped because
                                ' firstParam stays Nothing.
                                firstParam = theMethod.GetParameters(0).ParameterType.Name
                            Catch ex As Exception
                            End Try
                            If firstParam IsNot Nothing Then
                                If Not nestedExtensionMethods.ContainsKey(firstParam) Then
                                    nestedExtensionMethods.Add(firstParam, New Dictionary(Of String, List(Of MethodInfo)))
                                End If
                                ' Upper-casing the key gives case-insensitive lookup, matching VB
                                ' name rules.
                                Dim extensionName As String = theMethod.Name.ToUpper
                                If Not nestedExtensionMethods(firstParam).ContainsKey(extensionName) Then
                                    nestedExtensionMethods(firstParam).Add(extensionName, New List(Of MethodInfo))
                                End If
                                nestedExtensionMethods(firstParam)(extensionName).Add(theMethod)
                                numberExtensionMethods += 1
                            End If
                        End If
                    Next
                End If
            Next
            ' Saves the computed count. For example, 12 methods produce "update assembly set
            ' ExtensionMethods=12 where assemblyname=..." so later runs can skip the scan when the
            ' count is 0.
            If iNbr = -1 Then
                ExecSql("update assembly set ExtensionMethods=" & numberExtensionMethods & " where assemblyname=" & SqlString(Me(False).FullName))
            End If
            ' Recording the full name with its count stops the same assembly from being scanned
            ' again within this project.
            If Not Project.ExternalExtensionAssemblies.ContainsKey(ExternalAssembly.FullName) Then
                Project.ExternalExtensionAssemblies.Add(ExternalAssembly.FullName, numberExtensionMethods)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the reference in one of two project formats. Newer projects get a single self-closing
    ''' Reference element whose Include is AssemblyName, else the loaded file location, else Name.
    ''' Otherwise a multi-line block is written, each attribute on its own indented line as Key =
    ''' "value", closed by "/&gt;" on its own line.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Try
            Dim builder As New StringBuilder
            builder.Append("      <Reference")

            If Not Project Is Nothing AndAlso Project.IsNotVS2003 Then
                If AssemblyName <> "" Then
                    builder.Append(" Include=" & Chr(34) & AssemblyName & Chr(34) & "/>")
                ElseIf Not Me(True) Is Nothing AndAlso Not Me(True).Assembly Is Nothing AndAlso
                    Not Me(True).Assembly.Location Is Nothing Then
                    builder.Append(" Include=" & Chr(34) & Me(True).Assembly.Location & Chr(34) & "/>")
                ElseIf Me.Name <> "" Then
                    builder.Append(" Include=" & Chr(34) & Me.Name & Chr(34) & "/>")
                End If

            Else
                ' The platform line is written only for VS2003 projects with a CompactFramework
                ' platform name.
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2003 AndAlso Not Project Is Nothing AndAlso Project.CompactFrameworkPlatformName <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          " & "Platform = " & Chr(34) & Project.CompactFrameworkPlatformName & Chr(34))
                End If

                If Name <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          " & "Name = " & Chr(34) & Name & Chr(34))
                End If
                If AssemblyName <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          AssemblyName = " & Chr(34) & AssemblyName & Chr(34))
                End If
                If HintPath <> "" Then
                    builder.Append(vbCrLf)
                    ' A HintPath without a drive is written relative to one folder up.
                    builder.Append("          HintPath = " & Chr(34) & If(InStr(HintPath, ":\") > 0, "", "..\") & HintPath & Chr(34))
                End If

                If Guid <> "" Then builder.Append(vbCrLf)
                If Guid <> "" Then builder.Append("          Guid = " & Chr(34) & Guid & Chr(34))
                If VersionMajor <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          VersionMajor = " & Chr(34) & VersionMajor & Chr(34))
                End If
                If VersionMinor <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          VersionMinor = " & Chr(34) & VersionMinor & Chr(34))
                End If
                If Lcid <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          Lcid = " & Chr(34) & Lcid & Chr(34))
                End If
                If WrapperTool <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          WrapperTool = " & Chr(34) & WrapperTool & Chr(34))
                End If

                ' References found by package/project GUID also write the name and the resolved
                ' FileName, in addition to any AssemblyName and HintPath lines written above.
                If ProjectGuid <> "" AndAlso PackageGuid <> "" Then
                    builder.Append(vbCrLf)
                    builder.Append("          AssemblyName = " & Chr(34) & Me.Name & Chr(34))
                    builder.Append(vbCrLf)
                    builder.Append("          HintPath = " & Chr(34) & Me.FileName & Chr(34))
                End If
                ' CompactFramework references in VS2003 projects are marked Private = "False".
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2003 AndAlso Not Project Is Nothing AndAlso Project.IsCompactFramework Then
                    builder.Append(vbCrLf)
                    builder.Append("          Private = " & Chr(34) & "False" & Chr(34))
                End If
                builder.Append(vbNewLine)
                builder.Append("      />")

            End If


            Return builder.ToString
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the loaded assembly's location. When loading fails and the dereference throws, it
    ''' falls back to the project-reference output path and then to the literal "No location".
    ''' </summary>
    Public Function AssemblyLocation() As String
        Try
            Return Me(True).Assembly.Location
        Catch ex As Exception
            Dim projReference As String = ProjectReferenceAssemblyName()
            If projReference <> "" Then Return projReference
            Return "No location"
        End Try
    End Function
    ''' <summary>
    ''' Writes a CSV of the assembly's contents to c:\vassemblies\Name.csv. Type rows have four
    ''' fields (name, kind, short name, full name). Module rows have the same four, and their member
    ''' rows three. If the folder does not exist, the writer throws and the exception is reported.
    ''' </summary>
    Public Sub ExportAssembly()
        'Exports the assembly classes to a csv file
        Try

            Using strm As New StreamWriter("c:\vassemblies\" & Name & ".csv")

            ' Reading Assembly can trigger loading; a reference that never loaded throws here and
            ' ends the export through the handler.
            For Each theType As System.Type In GetTypes(Assembly.Assembly)
                Dim rec As String = String.Format("{0},{1},{2},{3}", Name, "Type", theType.Name, theType.FullName)
                strm.WriteLine(rec)
            Next
            For Each module1 As ExternalModule In Assembly.ExternalModules.Contents
                Dim rec As String = String.Format("{0},{1},{2},{3}", Name, "Module", module1.Name, module1.FullName)
                strm.WriteLine(rec)
                For Each event1 In module1.m_Type.GetEvents
                    rec = String.Format("{0},{1},{2}", Name, "Module - Event", event1.Name)
                    strm.WriteLine(rec)
                Next
                For Each field1 In module1.m_Type.GetFields
                    rec = String.Format("{0},{1},{2}", Name, "Module - Field", field1.Name)
                    strm.WriteLine(rec)
                Next
                For Each iface In module1.m_Type.GetInterfaces
                    rec = String.Format("{0},{1},{2}", Name, "Module - Interface", iface.Name)
                    strm.WriteLine(rec)
                Next
                ' BindingFlags.Default is passed as given to GetMembers.
                For Each member1 In GetMembers(module1.m_Type, BindingFlags.Default)
                    rec = String.Format("{0},{1},{2}", Name, "Module - Member", member1.Name)
                    strm.WriteLine(rec)
                Next
                For Each method1 In module1.m_Type.GetMethods
                    rec = String.Format("{0},{1},{2}", Name, "Module - Method", method1.Name)
                    strm.WriteLine(rec)
                Next
                For Each prop In module1.m_Type.GetProperties
                    rec = String.Format("{0},{1},{2}", Name, "Module - Property", prop.Name)
                    strm.WriteLine(rec)
                Next
                For Each ntype In module1.m_Type.GetNestedTypes
                    rec = String.Format("{0},{1},{2}", Name, "Module - Nested Type", ntype.Name)
                    strm.WriteLine(rec)
                Next
            Next
            End Using

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns ExternalType wrappers for every class whose simple name equals className exactly,
    ''' which is a case-sensitive comparison. On any failure, including types that cannot load, the
    ''' list built so far, usually empty, is returned.
    ''' </summary>
    Public Function ClassesNamed(ByVal className As String) As ArrayList
        Dim classes As New ArrayList

        Try
            If Assembly Is Nothing OrElse Assembly.Assembly Is Nothing Then Return classes

            For Each theType As System.Type In Assembly.Assembly.GetTypes
                If theType.Name = className AndAlso theType.IsClass Then
                    classes.Add(New ExternalType(theType))
                End If
            Next

            Return classes
        Catch ex As Exception
            HandleException(ex)
            Return classes
        End Try
    End Function


    ''' <summary>
    ''' Reduces the assembly's runtime version to major plus one character after the first dot. For
    ''' example, ImageRuntimeVersion "v4.0.30319" becomes "4.0.30319", the first dot is at 2, and
    ''' Left(version, 3) gives "4.0". Returns "" when no assembly is loaded.
    ''' </summary>
    Public Function SimpleVersionLoaded() As String
        Try
            If Assembly Is Nothing OrElse Assembly.Assembly Is Nothing Then Return ""
            ' Held at False, so the version is always truncated.
            Const writeBuildNumber As Boolean = False
            Dim version = Replace(Assembly.Assembly.ImageRuntimeVersion, "v", "")
            If Not writeBuildNumber Then
                Dim location As Integer = InStr(version, ".")
                If location > 0 Then
                    version = Left(version, location + 1)
                End If
            End If
            Return version
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function
End Class
