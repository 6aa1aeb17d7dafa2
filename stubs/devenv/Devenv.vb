''' <summary>
''' Stand-in for Visual Studio's devenv.exe, a host program that isn't to be had here. It does only
''' the command-line build the program starts (ModProjectCompiler.CreateProjectCompileProcess,
''' frmCompileVB, the rebuild menus of frmMultipleProjects):
'''     devenv "&lt;project or solution&gt;" /build|/rebuild &lt;configuration&gt; [/out &lt;file&gt;]
''' Each VB or C# project's Compile items are compiled with Roslyn's vbc.exe or csc.exe from the
''' roslyn folder beside this program; their output and devenv's summary line
''' "========== Rebuild All: N succeeded, M failed, 0 skipped ==========" are written to the /out
''' file (appended, as devenv does) and to the console. There is no IDE: any other use only says so.
''' </summary>
Module Devenv

    Function Main(ByVal args() As String) As Integer
        Dim fileName As String = ""
        Dim action As String = ""
        Dim configuration As String = "Debug"
        Dim outFile As String = ""
        Dim i As Integer = 0
        Do While i < args.Length
            Select Case args(i).ToLower
                Case "/build", "/rebuild"
                    action = args(i).ToLower
                    If i + 1 < args.Length AndAlso Not args(i + 1).StartsWith("/") Then
                        i += 1
                        ' Only the text before "|" is kept, so a platform such as "Debug|Any CPU"
                        ' is dropped and never reaches the compiler, whereas real devenv uses the
                        ' full "configuration|platform" pair to choose the solution configuration.
                        configuration = args(i).Split("|"c)(0)
                    End If
                Case "/out"
                    i += 1
                    If i < args.Length Then outFile = args(i)
                Case Else
                    If fileName = "" AndAlso (File.Exists(LocalPath(args(i))) OrElse Not args(i).StartsWith("/")) Then fileName = LocalPath(args(i))
            End Select
            i += 1
        Loop

        ' Real devenv given a project or solution without /build or /rebuild opens the IDE; this
        ' stub only prints the usage line and returns 1.
        If action = "" OrElse fileName = "" Then
            Console.Error.WriteLine("devenv stand-in: only ""<project or solution>"" /build|/rebuild <configuration> [/out <file>] is available; there is no Visual Studio IDE.")
            Return 1
        End If

        Dim title As String = If(action = "/rebuild", "Rebuild All", "Build")
        Dim output As New List(Of String)
        Dim succeeded As Integer = 0
        Dim failed As Integer = 0
        ' Projects are built one by one in the order the solution file lists them; real devenv
        ' orders them by their dependencies.
        For Each project As String In ProjectsToBuild(fileName)
            output.Add(String.Format("------ {0} started: Project: {1}, Configuration: {2} ------", title, Path.GetFileNameWithoutExtension(project), configuration))
            ' /build and /rebuild both compile every project from scratch here, because the action
            ' only changes the title; real devenv's /build skips projects that are up to date.
            If BuildProject(project, configuration, output) Then
                succeeded += 1
            Else
                failed += 1
            End If
        Next
        ' The skipped count is always written as 0 here, while real devenv counts the projects it
        ' skips.
        output.Add(String.Format("========== {0}: {1} succeeded, {2} failed, 0 skipped ==========", title, succeeded, failed))

        For Each line As String In output
            Console.WriteLine(line)
        Next
        If outFile <> "" Then
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(outFile))
            If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            File.AppendAllLines(outFile, output)
        End If
        Return If(failed = 0, 0, 1)
    End Function

    ''' <summary>
    ''' A path as written on Windows, with backslashes, made usable on this machine.
    ''' </summary>
    Private Function LocalPath(ByVal name As String) As String
        Return name.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' The project itself, or the VB and C# projects a solution lists.
    ''' </summary>
    Private Function ProjectsToBuild(ByVal fileName As String) As List(Of String)
        Dim projects As New List(Of String)
        If Not fileName.ToLower.EndsWith(".sln") Then
            projects.Add(fileName)
            Return projects
        End If
        Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(fileName))
        For Each line As String In File.ReadAllLines(fileName)
            ' Project("{type}") = "Name", "relative\path.vbproj", "{guid}"
            If Not line.StartsWith("Project(") Then Continue For
            Dim parts() As String = line.Split(""""c)
            If parts.Length < 6 Then Continue For
            Dim relative As String = LocalPath(parts(5))
            If relative.ToLower.EndsWith(".vbproj") OrElse relative.ToLower.EndsWith(".csproj") Then
                projects.Add(Path.Combine(folder, relative))
            End If
        Next
        Return projects
    End Function

    ''' <summary>
    ''' The project's properties: those of property groups without a condition and of those whose
    ''' condition names the configuration.
    ''' </summary>
    Private Function ProjectProperties(ByVal doc As XDocument, ByVal configuration As String) As Dictionary(Of String, String)
        Dim properties As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each group As XElement In doc.Descendants().Where(Function(e) e.Name.LocalName = "PropertyGroup")
            Dim condition As XAttribute = group.Attribute("Condition")
            If condition IsNot Nothing AndAlso condition.Value.IndexOf("'" & configuration, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            For Each p As XElement In group.Elements()
                properties(p.Name.LocalName) = p.Value.Trim
            Next
        Next
        Return properties
    End Function

    Private Function ItemsNamed(ByVal doc As XDocument, ByVal itemName As String) As IEnumerable(Of XElement)
        Return doc.Descendants().Where(Function(e) e.Name.LocalName = itemName AndAlso e.Attribute("Include") IsNot Nothing)
    End Function

    ''' <summary>
    ''' Compiles one project into bin\&lt;configuration&gt; (or its OutputPath), adding the compiler's
    ''' output to output. True when it compiled.
    ''' </summary>
    Private Function BuildProject(ByVal projectFileName As String, ByVal configuration As String, ByVal output As List(Of String)) As Boolean
        If Not File.Exists(projectFileName) Then
            output.Add(projectFileName & " : error : The project file could not be found.")
            Return False
        End If
        Dim projectFolder As String = Path.GetDirectoryName(Path.GetFullPath(projectFileName))
        Dim isVB As Boolean = projectFileName.ToLower.EndsWith(".vbproj")
        Dim doc As XDocument = XDocument.Load(projectFileName)
        Dim properties As Dictionary(Of String, String) = ProjectProperties(doc, configuration)
        Dim prop As Func(Of String, String, String) = Function(name, defaultValue) If(properties.ContainsKey(name) AndAlso properties(name) <> "", properties(name), defaultValue)

        Dim sources As New List(Of String)
        For Each item As XElement In ItemsNamed(doc, "Compile")
            sources.Add(LocalPath(item.Attribute("Include").Value))
        Next
        If sources.Count = 0 AndAlso doc.Root.Attribute("Sdk") IsNot Nothing Then
            ' An SDK-style project compiles the source files under its folder.
            Dim extension As String = If(isVB, "*.vb", "*.cs")
            For Each f As String In Directory.GetFiles(projectFolder, extension, SearchOption.AllDirectories)
                Dim relative As String = f.Substring(projectFolder.Length).TrimStart(Path.DirectorySeparatorChar)
                If Not relative.StartsWith("bin" & Path.DirectorySeparatorChar) AndAlso Not relative.StartsWith("obj" & Path.DirectorySeparatorChar) Then sources.Add(relative)
            Next
        End If

        Dim outputType As String = prop("OutputType", "Library").ToLower
        Dim target As String = If(outputType = "exe", "exe", If(outputType = "winexe", "winexe", "library"))
        Dim outputFolder As String = Path.Combine(projectFolder, LocalPath(prop("OutputPath", "bin\" & configuration & "\")))
        Directory.CreateDirectory(outputFolder)
        Dim assemblyFile As String = Path.Combine(outputFolder, prop("AssemblyName", Path.GetFileNameWithoutExtension(projectFileName)) & If(target = "library", ".dll", ".exe"))

        Dim frameworkFolder As String = Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory()
        Dim options As New List(Of String) From {"/nologo", "/target:" & target, "/out:" & Quote(assemblyFile), "/lib:" & Quote(frameworkFolder.TrimEnd(Path.DirectorySeparatorChar))}
        Dim defines As String = prop("DefineConstants", "").Replace(";", ",")
        If isVB Then
            options.Add("/sdkpath:" & Quote(frameworkFolder.TrimEnd(Path.DirectorySeparatorChar)))
            If prop("RootNamespace", "") <> "" Then options.Add("/rootnamespace:" & prop("RootNamespace", ""))
            options.Add("/optionstrict" & If(prop("OptionStrict", "Off").ToLower = "on", "+", "-"))
            options.Add("/optionexplicit" & If(prop("OptionExplicit", "On").ToLower = "off", "-", "+"))
            options.Add("/optioninfer" & If(prop("OptionInfer", "On").ToLower = "off", "-", "+"))
            options.Add("/optioncompare:" & prop("OptionCompare", "Binary").ToLower)
            If prop("MyType", "") <> "" Then defines = "_MYTYPE=\""" & prop("MyType", "") & "\""" & If(defines = "", "", "," & defines)
            Dim importNames As List(Of String) = ItemsNamed(doc, "Import").Select(Function(e) e.Attribute("Include").Value).ToList
            If importNames.Count > 0 Then options.Add("/imports:" & String.Join(",", importNames))
        ElseIf prop("AllowUnsafeBlocks", "").ToLower = "true" Then
            options.Add("/unsafe+")
        End If
        If defines <> "" Then options.Add("/define:" & defines)
        For Each item As XElement In ItemsNamed(doc, "Reference")
            Dim hint As XElement = item.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "HintPath")
            Dim hintPath As String = If(hint Is Nothing, "", Path.Combine(projectFolder, LocalPath(hint.Value.Trim)))
            If hintPath <> "" AndAlso File.Exists(hintPath) Then
                options.Add("/reference:" & Quote(hintPath))
            Else
                options.Add("/reference:" & item.Attribute("Include").Value.Split(","c)(0).Trim & ".dll")
            End If
        Next
        For Each source As String In sources
            options.Add(Quote(source))
        Next

        Dim compiler As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "roslyn", If(isVB, "vbc.exe", "csc.exe"))
        If Not File.Exists(compiler) Then
            output.Add(compiler & " : error : The compiler could not be found.")
            Return False
        End If
        Dim psi As New ProcessStartInfo(compiler, String.Join(" ", options))
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.RedirectStandardOutput = True
        psi.WorkingDirectory = projectFolder
        Using p As Process = Process.Start(psi)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            For Each line As String In text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                output.Add(line)
            Next
            If p.ExitCode = 0 Then output.Add(Path.GetFileNameWithoutExtension(projectFileName) & " -> " & assemblyFile)
            Return p.ExitCode = 0
        End Using
    End Function

    Private Function Quote(ByVal s As String) As String
        Return """" & s & """"
    End Function

End Module
