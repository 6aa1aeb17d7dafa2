' Defines the shared base that language-specific compilers derive from to build a converted
' project and to record the outcome in the shared CompilerResults field. A project can be built in
' three ways: by starting an external Visual Studio build process, by running the command-line
' compiler with its output captured to a file, or by compiling in memory through a
' CodeDomProvider. The CompilerParameters property builds its parameters lazily through
' GenerateCompilerParameters. That call relies on GetProjectAssemblyNames and AssemblyTest to
' resolve each project reference to a file that compiles, and it fills UnfoundAssemblies. For
' non-script projects it also switches the process working directory to the project folder, and
' the framework compile routes switch it back afterwards, so the parameters must be built before
' those routes restore it.
Imports System.Threading
Imports System.Reflection
Imports System.CodeDom.Compiler
Imports System.Collections.Specialized
Imports System.IO

''' <summary>
''' This is the main class for dealing with compilers
''' </summary>
''' <remarks></remarks>
Public MustInherit Class LanguageCompilerAbstract : Inherits VBProjectHelper

    ''' <summary>
    ''' The results of the last compile
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared CompilerResults As CompilerResults

    ''' <summary>
    ''' The unfound assemblies if a compile has been done
    ''' </summary>
    ''' <remarks></remarks>
    Public UnfoundAssemblies As ArrayList

    ''' <summary>
    ''' Used during compile
    ''' </summary>
    ''' <remarks></remarks>
    Private m_CurrentDir As String

    ''' <summary>
    ''' Get the name of the compiler executable
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function CompilerExe() As String

    ''' <summary>
    ''' Get the file extension we want for our target
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function FileExtension() As String

    ''' <summary>
    ''' Perform the project compile
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub CompileProject()

    ''' <summary>
    ''' Global to pass to options global/project setting
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared AddInteropReferences As Boolean = True

    ''' <summary>
    ''' Used to check if assembly references resolve correctly
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared AssemblyTestCache As New Hashtable

    ''' <summary>
    ''' Should be overridden to return if a derived class is for VB
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function IsVBCompiler() As Boolean
        ' Base default. GenerateCompilerParameters checks this to leave Microsoft.VisualBasic.dll
        ' out of the reference list when a derived class answers True.
        Return False
    End Function

    ''' <summary>
    ''' Should be overridden to return if a derived class is for C#
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function IsCSharpCompiler() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="Project"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Project As VBProjectFile)
        ' The project is handed to the base class, which exposes it here as Project and
        ' CurrentProject, used throughout the compile routes.
        MyBase.New(Project)
    End Sub

    ''' <summary>
    ''' The name of the project file to compile
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function ProjectFileName() As String

    ''' <summary>
    '''  Returns the code provider instance to use during compile
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function CodeProvider() As CodeDomProvider

    ''' <summary>
    ''' Used to complie projects 2003 and up
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Function ScriptToCompile() As String

    ''' <summary>
    ''' Used for compiling projects 2005 and up
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function FileNamesToCompile() As String()

    ''' <summary>
    ''' Used for compiling projects 2005 and up
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function RelativeFileNamesToCompile() As String()

    ''' <summary>
    ''' Returns the compiler options to be used when compiling 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function CompilerOptions() As String

    ''' <summary>
    ''' Return the class used for compiling
    ''' Must be overrided by derived class if code compiles
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function DefaultCompilerErrorClass() As Type

    ''' <summary>
    ''' Define our compiler parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private m_CompilerParameters As CompilerParameters
    ''' <summary>
    ''' Lazily built: the first Get calls GenerateCompilerParameters, which also resets
    ''' UnfoundAssemblies and changes the working directory. Later Gets return the same cached
    ''' object, so reference changes made afterwards are not seen until Nothing or a new object is
    ''' assigned through the setter.
    ''' </summary>
    Public Property CompilerParameters() As CompilerParameters
        Get
            If m_CompilerParameters Is Nothing Then
                m_CompilerParameters = GenerateCompilerParameters()
            End If
            Return m_CompilerParameters
        End Get
        Set(ByVal Value As CompilerParameters)
            m_CompilerParameters = Value
        End Set
    End Property

    ''' <summary>
    ''' Use the VS compilers to build a project
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CompileProjectWithVSCompiler()
        ' Finds which Visual Studio version created the project, asks for a build process for that
        ' version, runs it to completion, and then parses the file it names into the shared
        ' results.
        Try
            Dim projectName As String = ""

            'Find out what VS version this project was made with. 
            'Use this to choose a compile approach
            Dim productLongName As String = ""
            Dim productShortName As String = ""
            ' The short product name produced here is mapped to a version enum, which selects how
            ' the build process is set up.
            GetProjectNameVersion(Project.Id, productLongName, productShortName)
            Dim versionLoaded As VisualStudioVersionEnum = VisualStudioVersionFromString(productShortName)

            ' projectName is passed in here and afterwards read as the file that the results are
            ' parsed from and then deleted.
            Dim lvProcessStarter As Process = CreateProjectCompileProcess(ProjectFileName(), versionLoaded, Project.Id, Project.TargetDirectory, projectName, Project.ConfigurationToCompile())
            If lvProcessStarter Is Nothing Then
                ' That Visual Studio isn't installed: the framework's compiler builds the project.
                CompileProjectWithFramework()
                Return
            End If
            ' WaitForExit blocks until the external build has finished, so the output file is
            ' complete before it is read on the next line.
            lvProcessStarter.Start()
            lvProcessStarter.WaitForExit()

            LanguageCompilerAbstract.CompilerResults = New CompilerResults(projectName, Project, Me)
            ' The file is removed right after the results object has been built from it.
            DeleteFile(projectName)
        Catch ex As Exception
            ' On any failure the shared CompilerResults keeps whatever the previous compile
            ' stored.
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Make the compile string we want to use
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CommandLineCompileString() As String

        ' Builds the same option text as CompileProjectWithCommandLineCompiler, but without an
        ' /out switch, and returns it as a single string with the compiler path in front instead
        ' of running it.
        Dim lvCParams As CompilerParameters = Me.CompilerParameters
        Dim options As String = ""
        CreateDirectoryIfNeeded(Project.CompilerOutputFileName)
        options = lvCParams.CompilerOptions

        'add in references
        If lvCParams.ReferencedAssemblies.Count > 0 Then
            ' Entered only when there is at least one reference, so the trailing comma removed
            ' after the loop always exists. With references A.dll and B.dll the text becomes `
            ' /reference:"A.dll","B.dll",`, and dropping the last character leaves `
            ' /reference:"A.dll","B.dll"`.
            options = options & " /reference:"
            Dim lvListEnum As StringEnumerator = lvCParams.ReferencedAssemblies.GetEnumerator
            Dim item As String
            While lvListEnum.MoveNext
                item = lvListEnum.Current
                options = options & """" & item & ""","
            End While
            'delete final ,
            options = Left(options, options.Length - 1)
        End If

        'add in source to be compiled
        For Each s As String In RelativeFileNamesToCompile()
            ' Each source name is wrapped in quotes so that a path containing spaces stays a
            ' single compiler argument. The names are relative, so they resolve against whatever
            ' directory the command is run from.
            options = options & " """ & s & """"
        Next

        ' The path and the executable name are joined with nothing between them, so
        ' CommandLineCompilerPath must end with a separator, or be empty so the executable is
        ' found by the normal search.
        Return Project.CommandLineCompilerPath & CompilerExe() & " " & options
    End Function

    ''' <summary>
    ''' Use the target language's compiler to build the project
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CompileProjectWithCommandLineCompiler()
        Try
            Dim lvCParams As CompilerParameters = Me.CompilerParameters

            ' The compiler executable comes from the project's configured path plus the name
            ' supplied by the derived class, with no separator added between them.
            Dim lvExe As String = Project.CommandLineCompilerPath & CompilerExe()
            Dim options As String = ""
            CreateDirectoryIfNeeded(Project.CompilerOutputFileName)

            ' The output file is quoted in the same way as the references and sources, and its
            ' folder was created on the line before so the compiler can write there.
            options = lvCParams.CompilerOptions & " /out:""" & Project.CompilerOutputFileName & """"
            'add in references
            If lvCParams.ReferencedAssemblies.Count > 0 Then
                ' The same comma-joined, quoted reference list as in CommandLineCompileString. For
                ' example, two references give ` /reference:"A.dll","B.dll"` once the final comma
                ' is removed.
                options = options & " /reference:"
                Dim lvListEnum As StringEnumerator = lvCParams.ReferencedAssemblies.GetEnumerator
                Dim item As String
                While lvListEnum.MoveNext
                    item = lvListEnum.Current
                    options = options & """" & item & ""","
                End While
                'delete final ,
                options = Left(options, options.Length - 1)
            End If

            'add in source to be compiled
            For Each s As String In RelativeFileNamesToCompile()
                options = options & " """ & s & """"
            Next

            'get temp file name
            Dim FileName As String = CompilerResultsFileName(Project.Id)
            CreateDirectoryIfNeeded(FileName)

            ' No shell runs the compiler, so its output is read here and written to FileName.
            Dim psi As New ProcessStartInfo(lvExe, options)
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            ' Only standard output is redirected, so the file written below holds what the
            ' compiler prints there and nothing from its error stream.
            psi.RedirectStandardOutput = True
            ' The working directory is set to the project folder so that the relative source names
            ' added above resolve to the project's own files.
            psi.WorkingDirectory = Project.Directory

            Dim myProcess As New Process()
            myProcess.StartInfo = psi

            myProcess.Start()
            ' All output is read to the end before WaitForExit is called. Waiting first could
            ' stall if the compiler filled the output pipe and blocked on it.
            File.WriteAllText(FileName, myProcess.StandardOutput.ReadToEnd())
            myProcess.WaitForExit()

            ' The results are parsed from the captured file, and the file is deleted right after.
            LanguageCompilerAbstract.CompilerResults = New CompilerResults(FileName, Project, Me)

            DeleteFile(FileName)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used to use the base framework compiler
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SeperateCompileProjectWithFramework() As CompilerResults
        ' Compiles in the same way as CompileProjectWithFramework, but returns the results instead
        ' of storing them in the shared field. It raises no CannotFindAssembly events and has no
        ' IOException prompt. It returns Nothing when any exception occurs, and also when a script
        ' project is not flagged IsVS2003, because no branch assigns a result in that case.
        Try
            Dim lvProvider As CodeDomProvider = CodeProvider()
            Dim lvICodeCompiler As ICodeCompiler = lvProvider.CreateCompiler
            ' Reading the property here may build the parameters, which is what switches the
            ' working directory that is restored below.
            Dim lvCParams As CompilerParameters = Me.CompilerParameters

            Dim lvRslt As CompilerResults = Nothing
            'now compile
            If Project.IsVBScriptProject Then
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003 Then
                    ' Script projects are compiled from a single source string supplied by the
                    ' derived class, not from files.
                    lvRslt = New CompilerResults(lvICodeCompiler.CompileAssemblyFromSource(lvCParams, ScriptToCompile), Project, DefaultCompilerErrorClass)
                End If

            Else

                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003 Then
                    ' VS2003 projects compile the full file list as one batch through the older
                    ' interface.
                    lvRslt = New CompilerResults(lvICodeCompiler.CompileAssemblyFromFileBatch(lvCParams, FileNamesToCompile), Project, DefaultCompilerErrorClass)
                Else
                    lvRslt = New CompilerResults(lvProvider.CompileAssemblyFromFile(lvCParams, FileNamesToCompile), Project, DefaultCompilerErrorClass)
                End If
            End If

            If Not Project.IsVBScriptProject Then
                ' Script projects skip the restore because GetProjectAssemblyNames only changes
                ' the directory for non-script projects.
                Directory.SetCurrentDirectory(m_CurrentDir)
            End If
            Return lvRslt
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Used to use the base framework compiler
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CompileProjectWithFramework()
        ' Reports unresolved references, compiles in memory, and stores the outcome in the shared
        ' CompilerResults. An IOException during the compile is routed through the saved
        ' file-error setting or a dialog that can retry, ignore or abort.
        Try
            Dim lvProvider As CodeDomProvider = CodeProvider()
            Dim lvICodeCompiler As ICodeCompiler = lvProvider.CreateCompiler
            Dim lvCParams As CompilerParameters = Me.CompilerParameters

            ' Reading CompilerParameters on the line above comes first, so a fresh parameter build
            ' has already filled UnfoundAssemblies. Each missing reference is reported with its
            ' HintPath before the compile starts.
            For Each lvAssToFind As AssemblyReference In UnfoundAssemblies
                Project.RaiseConversionEvent(ConversionEventType.CannotFindAssembly, lvAssToFind, Nothing, "Cannot find referenced assembly " & lvAssToFind.HintPath)
            Next

            'now compile
            If Project.IsVBScriptProject Then
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003 Then
                    ' Only script projects flagged IsVS2003 are compiled. Any other script project
                    ' leaves CompilerResults unchanged.
                    CompilerResults = New CompilerResults(lvICodeCompiler.CompileAssemblyFromSource(lvCParams, ScriptToCompile), Project, DefaultCompilerErrorClass)
                End If

            Else
' The target of the Retry choice below, which re-runs the same compile with the same parameters.
Retry:
                Try
                    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003 Then
                        CompilerResults = New CompilerResults(lvICodeCompiler.CompileAssemblyFromFileBatch(lvCParams, FileNamesToCompile), Project, DefaultCompilerErrorClass)
                    Else
                        CompilerResults = New CompilerResults(lvProvider.CompileAssemblyFromFile(lvCParams, FileNamesToCompile), Project, DefaultCompilerErrorClass)
                    End If

                Catch ex As IOException
                    ' The saved setting decides what happens on an IOException. Always_Ignore
                    ' leaves at once, so the shared results keep their previous value.
                    Select Case ApplicationSettings.FileErrorAction
                        Case FileErrorActionType.Always_Ignore
                            Exit Sub

                        Case FileErrorActionType.Ask
                            ' The dialog is modal, so the choice is read only after the user has
                            ' closed it.
                            Dim myForm As New frmFileError
                            myForm.Title = "IO Exception While Compiling Project"
                            myForm.Message = ex.Message
                            myForm.ShowDialog()

                            ' The user's choice is read from the shared FileErrorAction on the
                            ' form type, not from the form instance.
                            Select Case frmFileError.FileErrorAction
                                ' Abort raises an AbortConversion event when there is a project,
                                ' then falls through to the directory restore with no new results
                                ' assigned.
                                Case FileErrorType.Abort
                                    If Project IsNot Nothing Then
                                        Project.RaiseConversionEvent(ConversionEventType.AbortConversion, Nothing, Nothing, "")
                                    End If
                                Case FileErrorType.AlwaysIgnore
                                    ' The choice is saved so that later IO errors are ignored
                                    ' without showing the dialog again.
                                    ApplicationSettings.FileErrorAction = FileErrorActionType.Always_Ignore
                                    ApplicationSettings.SaveSettings()
                                    Exit Sub
                                Case FileErrorType.Ignore
                                    Exit Sub

                                Case FileErrorType.Retry
                                    ' Jumps back to the Retry label, so the dialog can appear
                                    ' again as long as the same IOException keeps occurring.
                                    GoTo Retry
                            End Select
                    End Select

                Catch ex As Exception
                    ' Any other compile exception is handled here, and control still reaches the
                    ' directory restore below.
                    HandleException(ex)
                End Try
            End If

            If Not Project.IsVBScriptProject Then
                Directory.SetCurrentDirectory(m_CurrentDir)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Create the compiler parameters to be used
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GenerateCompilerParameters() As CompilerParameters
        ' Output is an in-memory library without debug information. The options start from the
        ' derived class's CompilerOptions and then have switches and references added according to
        ' the project version and kind.
        Dim lvParams As New CompilerParameters

        lvParams.IncludeDebugInformation = False
        lvParams.GenerateInMemory = True
        lvParams.GenerateExecutable = False

        lvParams.CompilerOptions = Me.CompilerOptions

        Dim lvCoreRef As New AssemblyReference
        With lvCoreRef
            .Name = "mscorlib"
            .AssemblyName = "mscorlib"
            .ManuallyAdded = True
        End With
        Dim lvFXLoc As String = lvCoreRef.AssemblyLocation

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
            ' /nostdlib stops the compiler from adding its own core library, so that library has
            ' to come from the reference list built below. Both version branches append the same
            ' switch.
            lvParams.CompilerOptions = lvParams.CompilerOptions & " /nostdlib"
        ElseIf CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
            lvParams.CompilerOptions = lvParams.CompilerOptions & " /nostdlib"
        End If

        If Project.IsSmartDeviceProject Then
            lvParams.CompilerOptions = lvParams.CompilerOptions & " /nostdlib"
        End If

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2012OrGreater AndAlso Project.IsMetroProject Then
            ' Defines NETFX_CORE only for VS2012-or-later projects flagged IsMetroProject.
            lvParams.CompilerOptions = lvParams.CompilerOptions & " -D:NETFX_CORE"
        End If

        'add in the debug constants
        Dim lvDefines As Hashtable = Project.DebugDefineConstants
        If lvDefines IsNot Nothing Then
            For Each s As String In lvDefines.Keys
                If Left(s, 1) <> "$" Then
                    Dim value As String = CStr(lvDefines(s))
                    If value.ToUpper <> "FALSE" AndAlso value <> "0" Then
                        If value = "" OrElse value.ToUpper = "TRUE" OrElse value = "1" Then
                            lvParams.CompilerOptions = lvParams.CompilerOptions & " -D:" & s
                        Else
                            lvParams.CompilerOptions = lvParams.CompilerOptions & " -D:" & s & "=" & value
                        End If
                    End If
                End If
            Next
        End If

        ' Projects from 2005 onward take the 2005 warnings-as-errors setting. VS2003 projects take
        ' the older setting.
        If Project.IsNotVS2003 Then
            lvParams.TreatWarningsAsErrors = TargetTreatWarningsAsErrors2005
        Else
            lvParams.TreatWarningsAsErrors = TargetTreatWarningsAsErrors
        End If

        Dim ass As String
        For Each ass In GetProjectAssemblyNames()
            ' Microsoft.VisualBasic.dll is left out when this instance reports itself as the VB
            ' compiler. The Like match is on the end of the path.
            If Not IsVBCompiler() OrElse Not ass Like "*Microsoft.VisualBasic.dll" Then
                ' Passes every path unless the project is both VS2012 or later and IsMetroProject.
                ' In that case the project's own mscorlib and Microsoft.VisualBasic paths are
                ' dropped, because the fixed set added below supplies them.
                If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2012OrGreater OrElse Not Project.IsMetroProject OrElse (Not ass Like "*mscorlib.dll" AndAlso Not ass Like "*Microsoft.VisualBasic.dll") Then
                    Dim ass2 As String = ass
                    lvParams.ReferencedAssemblies.Add(ass2)

                End If
            End If
        Next

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2012OrGreater AndAlso Project.IsMetroProject Then
            ' Metro projects target appcontainerexe and receive a fixed list of reference assembly
            ' paths plus the Windows metadata file. These are added as they stand, without passing
            ' through AssemblyTest.
            lvParams.CompilerOptions = lvParams.CompilerOptions & " /target:appcontainerexe"
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\Microsoft.CSharp.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\Microsoft.VisualBasic.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\mscorlib.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Collections.Concurrent.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Collections.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.Composition.AttributedModel.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.Composition.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.Composition.Hosting.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.Composition.Primitives.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.Composition.Registration.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.DataAnnotations.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ComponentModel.EventBasedAsync.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Core.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Diagnostics.Contracts.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Diagnostics.Debug.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Diagnostics.Tools.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Diagnostics.Tracing.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Dynamic.Runtime.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Globalization.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.IO.Compression.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.IO.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Linq.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Linq.Expressions.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Linq.Parallel.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Linq.Queryable.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Net.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Net.Http.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Net.Http.Rtc.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Net.NetworkInformation.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Net.Primitives.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Net.Requests.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Numerics.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ObjectModel.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Reflection.Context.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Reflection.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Reflection.Emit.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Reflection.Emit.ILGeneration.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Reflection.Emit.Lightweight.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Reflection.Extensions.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Reflection.Primitives.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Resources.ResourceManager.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.Extensions.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.InteropServices.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.InteropServices.WindowsRuntime.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.Serialization.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.Serialization.Json.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.Serialization.Primitives.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.Serialization.Xml.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.WindowsRuntime.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Runtime.WindowsRuntime.UI.Xaml.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Security.Principal.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ServiceModel.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ServiceModel.Duplex.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ServiceModel.Http.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ServiceModel.NetTcp.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ServiceModel.Primitives.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ServiceModel.Security.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.ServiceModel.Web.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Text.Encoding.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Text.RegularExpressions.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Threading.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Threading.Tasks.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Threading.Tasks.Parallel.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Windows.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Xml.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Xml.Linq.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Xml.ReaderWriter.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETCore\v4.5\System.Xml.Serialization.dll")
            lvParams.ReferencedAssemblies.Add("C:\Program Files (x86)\Windows Kits\8.0\Windows Metadata\Windows.winmd")
        End If

        Return lvParams
    End Function

    ''' <summary>
    ''' Get all project assembly names
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetProjectAssemblyNames() As ArrayList
        ' Returns the file paths to pass as references, resolving each project reference through
        ' several fallbacks. Paths that pass AssemblyTest are kept, and references whose file
        ' cannot be found are collected in UnfoundAssemblies.
        Dim lvList As New ArrayList
        UnfoundAssemblies = New ArrayList

        If Not Project.IsVBScriptProject Then
            '09/29/06 Otherwise, I am having problems getting AddReference to work with 
            'a dll with no path. I am setting HintPath, and then I must give the full path to AddReference
            ''09/29/06 This should help with the reference problems of not showing things
            m_CurrentDir = Directory.GetCurrentDirectory
            ' After this switch, the relative HintPaths and File.Exists checks below resolve from
            ' the project folder rather than from wherever the process started.
            Directory.SetCurrentDirectory(Project.Directory)
        End If

        'might be able to get around this in vs2013+ if its a unneeded 0041 error
        'if not, then we need to make sure System.Core gets loaded if its used
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2013OrGreater AndAlso Project IsNot Nothing AndAlso Project.ImportDefinitions.ContainsKey("System.Linq") AndAlso Not Project.References.ContainsAssemblyNamed("System.Core") Then
            Dim lvAR As New AssemblyReference
            lvAR.AssemblyName = "System.Core"
            lvAR.Name = lvAR.AssemblyName
            lvAR.ManuallyAdded = True
            lvAR.Project = Project
            Project.References.Add(lvAR)
            Project.ConvertProjectFile()
        End If

        'fix reference issues on some compiler errors
        For Each lvErr As CompilerErrorCS0433 In Project.CompilerErrors.ErrorsForErrorCode(433)
            Dim ass1 As String = lvErr.TypeName1
            Dim ass2 As String = lvErr.TypeName2
            If ass1 IsNot Nothing AndAlso ass2 IsNot Nothing Then
                For Each lvAR As AssemblyReference In Project.References.Contents
                    If ass1.ToUpper = lvAR.AssemblyLocation.ToUpper AndAlso lvAR.RequiredTargetFramework <> "" AndAlso lvAR.RequiredTargetFramework <> lvAR.SimpleVersionLoaded Then
                        lvAR.ForceRequiredTargetFramework = True
                        lvAR.ReloadAssembly()
                    End If
                    If ass2.ToUpper = lvAR.AssemblyLocation.ToUpper AndAlso lvAR.RequiredTargetFramework <> "" AndAlso lvAR.RequiredTargetFramework <> lvAR.SimpleVersionLoaded Then
                        lvAR.ForceRequiredTargetFramework = True
                        lvAR.ReloadAssembly()
                    End If
                Next
            End If
        Next

        Dim lvFileName As String
        Dim lvSystemAdded As Boolean = False
        ' An exception from any lookup in the Try below, such as reading AssemblyLocation for a
        ' file that is not registered, sends that reference to the search in the Catch.
        For Each lvAR As AssemblyReference In Project.References.Contents
            Try
                'Skip over atempt to add System.valuetuple if its VS2017+ and its core part of the framework
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater AndAlso lvAR.Name = "System.ValueTuple" Then
                    ' On VS2017 or later, a System.ValueTuple reference is skipped when the type
                    ' already comes from the same assembly as Integer, since then no separate file
                    ' is needed.
                    Dim lvTypeX As Type = Type.GetType("System.ValueTuple", False)
                    If lvTypeX IsNot Nothing Then

                        If lvTypeX.Assembly Is GetType(Integer).Assembly Then
                            Continue For
                        End If
                    End If
                End If

                ' Any reference named System, ignoring case, counts even if it fails later. The
                ' fallback after the loop adds System only when no such reference exists.
                If lvAR.Name.ToUpper = "SYSTEM" Then
                    lvSystemAdded = True
                End If

                ' Projects flagged IsSilverlightProject use the HintPath directly when one is
                ' given.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso Project IsNot Nothing AndAlso Project.IsSilverlightProject AndAlso (lvAR.HintPath <> "") Then
                    'silverlight project
                    lvFileName = lvAR.HintPath
                Else

                    ' An explicit compiler file name takes precedence over every other lookup.
                    If lvAR.FileNameForCompiler IsNot Nothing AndAlso lvAR.FileNameForCompiler <> "" Then
                        lvFileName = lvAR.FileNameForCompiler
                    Else

                        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                            ' For VS2008 or later, a file found in the framework
                            ' reference-assemblies folder jumps straight to LOADIT, skipping
                            ' AssemblyLocation.
                            lvFileName = GetFileNameFromReferenceAssemblies(lvAR.Name)
                            If lvFileName <> "" Then
                                GoTo LOADIT
                            End If
                        End If

                        lvFileName = lvAR.AssemblyLocation
                    End If
                End If

            Catch ex As Exception

                'dll is not registered but see if we can find something useful in the path
                If lvAR.ProjectGuid <> "" AndAlso lvAR.PackageGuid <> "" Then
                    ' References that carry both a project GUID and a package GUID try their
                    ' FileName first. If that also throws, the search continues below.
                    Try
                        lvFileName = lvAR.FileName
                        GoTo LOADIT
                    Catch ex2 As Exception

                    End Try
                End If

                '... else search for it
                If IsNothing(lvAR.HintPath) Then
                    'user added this reference. We know its name 
                    lvFileName = lvAR.AssemblyName & ".dll"
                Else
                    'look for the dll in parent directories
                    Dim lvNewFileName As String = lvAR.HintPath
                    ' Checks the HintPath, then the same path with one more "..\" in front each
                    ' time, for 10 tries in all. For lib\x.dll that means lib\x.dll, ..\lib\x.dll,
                    ' up to nine "..\" prefixes, all relative to the project folder set earlier.
                    Dim i As Integer
                    For i = 1 To 10
                        If IO.File.Exists(lvNewFileName) Then
                            lvFileName = lvNewFileName
                            GoTo LOADIT
                        Else
                            lvNewFileName = "..\" & lvNewFileName
                        End If
                    Next

                    'if not found try replaceing \windows\ with \winnt\
                    lvNewFileName = lvAR.HintPath
                    ' VB's Replace compares case-sensitively by default, so only an upper-case
                    ' \WINDOWS\ segment is swapped. The walk up the parent folders is then
                    ' repeated.
                    lvNewFileName = Replace(lvNewFileName, "\WINDOWS\", "\WINNT\")

                    For i = 1 To 10
                        If IO.File.Exists(lvNewFileName) Then
                            lvFileName = lvNewFileName
                            GoTo LOADIT
                        Else
                            lvNewFileName = "..\" & lvNewFileName
                        End If
                    Next

                    'if not found try replaceing \winnt\ with \windows\
                    lvNewFileName = lvAR.HintPath
                    ' The reverse swap, followed by the same walk up the parent folders.
                    lvNewFileName = Replace(lvNewFileName, "\WINNT\", "\WINDOWS\")

                    For i = 1 To 10
                        If IO.File.Exists(lvNewFileName) Then
                            lvFileName = lvNewFileName
                            GoTo LOADIT
                        Else
                            lvNewFileName = "..\" & lvNewFileName
                        End If
                    Next

                    'didnt find it
                    lvFileName = ""
                    ' The reference is recorded as unfound, and the empty name makes LOADIT skip
                    ' it.
                    UnfoundAssemblies.Add(lvAR)
                End If
            End Try
LOADIT:
            ' Every path lands here. A blank name is skipped, and so is a name that is exactly
            ' ".dll", which is what results when a reference with no HintPath also has an empty
            ' AssemblyName.
            lvFileName = Trim(lvFileName)
            If lvFileName.Length > 0 Then
                If lvFileName.ToUpper <> ".DLL" Then
                    ' A path is kept only if a trial compile against it succeeds or it is a known
                    ' framework name. The result is cached per path.
                    If AssemblyTest(lvFileName) Then
                        lvList.Add(lvFileName)
                    End If
                End If
            End If
        Next

        If Not lvSystemAdded Then
            'added this to try and fix not compiles of projects where system did not get added
            Try
                Dim lvAR3 As New AssemblyReference
                ' Failures here are swallowed, so the list may end without System, and an empty
                ' Location adds nothing.
                Dim lvSystem As System.Reflection.Assembly = lvAR3.LoadAssemblyFromName("System")
                If lvSystem.Location <> "" Then
                    lvList.Add(lvSystem.Location)
                End If
            Catch ex As Exception

            End Try
        End If

        'now lets handle our interop/axinterop friends
        If AddInteropReferences Then
            Dim lvInteropAdds As New ArrayList
            For Each s As String In lvList
                ' Only the last path segment is matched against AxInterop.*. For example,
                ' C:\x\AxInterop.Foo.dll yields C:\x\Interop.Foo.dll. The new path is added
                ' without an existence check or AssemblyTest.
                Dim parts() As String = Split(s, "\")
                If parts(UBound(parts)) Like "AxInterop.*" Then
                    s = Replace(s, "\AxInterop.", "\Interop.")

                    'add Interop to list IF not already there and regardless of if its in the project file
                    If Not lvList.Contains(s) Then
                        lvInteropAdds.Add(s)
                    End If
                End If
            Next

            ' New paths are gathered in a separate list and appended afterwards, because adding to
            ' lvList while enumerating it would throw.
            For Each s As String In lvInteropAdds
                lvList.Add(s)
            Next

        End If

        Return lvList
    End Function

    ''' <summary>
    ''' Function which attempts compile of specific assembly ref to see if it actually resolves correctly from the file name
    ''' </summary>
    ''' <param name="n"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AssemblyTest(ByVal n As String) As Boolean
        ' A cached answer for this exact path string is returned without compiling again.
        If AssemblyTestCache.Contains(n) Then
            Return CBool(AssemblyTestCache(n))
        End If

        Dim result As Boolean = False
        'for now return true for microsoft and system assemblies since they always work if added to the list
        Dim parts() As String = Split(n.ToUpper, "\")
        parts = Split(parts(UBound(parts)), ".")
        If parts(0) = "MICROSOFT" OrElse parts(0) = "SYSTEM" OrElse parts(0) = "MSCORLIB" Then
            result = True
        Else

            'compile a small section of code with this added as a reference in debug mode and compiles clean
            Dim icc2 As ICodeCompiler = (New TargetLanguageCompiler).CodeProvider.CreateCompiler

            Dim params2 As CompilerParameters = New CompilerParameters
            params2.GenerateInMemory = True
            params2.GenerateExecutable = True
            params2.CompilerOptions = "-D:DEBUG -D:TRACE"

            params2.TreatWarningsAsErrors = TargetTreatWarningsAsErrorsAssemblyTest

            ' The file under test is the only reference, so a clean compile shows that it loads
            ' and resolves on its own.
            params2.ReferencedAssemblies.Add(n)

            Dim c20 As System.CodeDom.Compiler.CompilerResults
            Try
                ' A compiler exception counts as failure and jumps to Done, so the False result is
                ' still cached.
                c20 = icc2.CompileAssemblyFromSource(params2, TargetSampleCode)
            Catch ex As Exception
                result = False
                GoTo Done
            End Try

            'here are the errors
            For Each lvCompilerError As System.CodeDom.Compiler.CompilerError In c20.Errors
                ' Errors are only written to the console. The decision below depends on the error
                ' count alone.
                Console.WriteLine(lvCompilerError.ErrorNumber & " - " & lvCompilerError.ErrorText)
            Next

            'file is only okay if compile was errorfree
            If c20.Errors.Count = 0 Then
                result = True
            Else
                result = False
            End If
        End If
Done:
        'update the cache
        If Not AssemblyTestCache.Contains(n) Then
            AssemblyTestCache.Add(n, result)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Get the full path name to return from the Reference assemblies function
    ''' </summary>
    ''' <param name="assemblyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileNameFromReferenceAssemblies(ByVal assemblyName As String) As String

        Try
            ' mscorlib and System.Core always return "", which sends the caller on to
            ' AssemblyLocation.
            Select Case assemblyName
                Case "mscorlib"
                    Return ""
                Case "System.Core"
                    Return ""
            End Select

            Dim drive As String
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
                Try
                    ' For VS2010 or later, the 32-bit Program Files folder is preferred, falling
                    ' back to the normal Program Files folder if that lookup throws.
                    drive = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86)
                Catch ex As Exception
                    drive = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                End Try
            Else
                drive = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            End If
            Dim path As String = drive & "\Reference Assemblies\Microsoft\Framework\"

            ' Maps the project's Visual Studio version to a framework folder. For example, VS2012
            ' and System.Xml give <drive>\Reference
            ' Assemblies\Microsoft\Framework\.NETFramework\v4.5\System.Xml.dll. Any version not
            ' listed returns "".
            Select Case Project.VisualStudioVersion
                Case VisualStudioVersionEnum.VS2008
                    path = path & "v3.5\"
                Case VisualStudioVersionEnum.VS2010
                    path = path & ".NETFramework\v4.0\"
                Case VisualStudioVersionEnum.VS2012
                    path = path & ".NETFramework\v4.5\"
                Case VisualStudioVersionEnum.VS2013
                    path = path & ".NETFramework\v4.5.1\"
                Case VisualStudioVersionEnum.VS2015
                    path = path & ".NETFramework\v4.5.3\"
                Case VisualStudioVersionEnum.VS2017
                    path = path & ".NETFramework\v4.6.2\"
                Case VisualStudioVersionEnum.VS2019
                    path = path & ".NETFramework\v4.7.2\"
                Case Else
                    ShouldntGetHere()
                    Return ""
            End Select

            Dim result As String = path & assemblyName & ".dll"
            ' Only a file that exists is returned. An empty result tells the caller to fall back
            ' to AssemblyLocation.
            If IO.File.Exists(result) Then
                Return result
            Else
                Return ""
            End If
        Catch ex As Exception
            ' Errors are handled here and yield "", so the caller falls back in the same way as
            ' for a missing file.
            HandleException(ex)
            Return ""
        End Try
    End Function

End Class
