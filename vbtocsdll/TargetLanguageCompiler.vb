' Compiles the converted C# output and then tries to repair the errors that compile reports.
' CompileProject picks a compile route, advances PassNbr, copies the resulting errors onto the
' project and stores them in its files. FixProject then walks those errors, asks each to fix its
' line, and rewrites the target lines once if anything changed. Compiler switches and the CodeDom
' provider are chosen from the version checks on CurrentProject. The shared ForceRecompile flag is
' cleared by FixProject before its loop; when a fix sets it, the loop ends early so the caller can
' compile again.
Imports System.CodeDom.Compiler
Imports Microsoft.CodeDom.Providers.DotNetCompilerPlatform

Public NotInheritable Class TargetLanguageCompiler
    Inherits LanguageCompilerAbstract

    ''' <summary>
    ''' Shared by every instance; FixProject resets it to False before walking errors and checks it
    ''' after each successful fix to decide whether to stop.
    ''' </summary>
    Public Shared ForceRecompile As Boolean


    ''' <summary>
    ''' Counts completed compile passes; CompileProject increments it after compiling, so the
    ''' diagnostic line logs PassNbr + 1 as the pass being started.
    ''' </summary>
    Private m_PassNbr As Integer = 0
    Public Sub New()
    End Sub

    Public Sub New(project As VBProjectFile)
        MyBase.New(project)
    End Sub

   
    Protected Overrides Function RelativeFileNamesToCompile() As String()
        Return {}
    End Function


  
    Public Overrides Function CompilerExe() As String
        Return "csc.exe"
    End Function


    Public Overrides Function FileExtension() As String
        Return TargetLanguageFileExtension
    End Function

    Protected Overrides Function ProjectFileName() As String
        Return Project.TargetFileName
    End Function

    Public Overrides Function DefaultCompilerErrorClass() As Type
        Return GetType(CSharpDefaultCompilerError)
    End Function

    Public Property PassNbr As Integer
        Get
            Return m_PassNbr
        End Get
        Set(value As Integer)
            m_PassNbr = value
        End Set
    End Property

    Public Overrides Function IsCSharpCompiler() As Boolean
        Return True
    End Function

    Protected Overrides Function CompilerOptions() As String
        ' Options grow with the project level: with CurrentProject Nothing only this base list is
        ' used, while a project for which IsVS2008OrGreater, IsVS2010OrGreater and
        ' IsVS2012OrGreater all return True ends the /nowarn list with ,809,1066,1974,1998. Any
        ' /langversion switch follows the list after a space.
        Dim options As String = "-D:DEBUG -D:TRACE /nowarn:67,114,429,649,168,169,183,184,219,652,658,105,162,164,659,660,661,675,3012,197,414,436,465,467,472,1591,1684,1685,1699,1701,1702,2029,3001,3002,3003,3005,3008,3009,3014"

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
            options &= ",809"
        End If

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
            options &= ",1066,1974"
        End If

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2012OrGreater() Then
            options &= ",1998"
        End If

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015() Then
            options &= " /langversion:6"
        End If

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater() Then
            options &= " /langversion:7"
        End If

        Return options
    End Function

    Protected Overrides Function CodeProvider() As CodeDomProvider
        Dim provider As CodeDomProvider

        ' The DotNetCompilerPlatform provider is used only when the project passes
        ' IsVS2015OrGreater, ApplicationSettings.UseRoslyn is set and the Mono.Runtime type cannot
        ' be loaded; otherwise such projects get the framework provider with an empty option
        ' dictionary.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater() Then
            ' The Roslyn provider calls into kernel32, so under Mono the framework provider (mcs) is used.
            If ApplicationSettings.UseRoslyn AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater() Then
                    provider = New Microsoft.CodeDom.Providers.DotNetCompilerPlatform.CSharpCodeProvider()
                Else
                    provider = New Microsoft.CSharp.CSharpCodeProvider()
                End If
            Else
                provider = New Microsoft.CSharp.CSharpCodeProvider(New Dictionary(Of String, String)())
            End If
        ElseIf CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
            ' Older projects pin the framework compiler through the CompilerVersion option: v4.0
            ' here, v3.5 for IsVS2008, and the provider default when no check matches or
            ' CurrentProject is Nothing.
            provider = New Microsoft.CSharp.CSharpCodeProvider(New Dictionary(Of String, String) From {{"CompilerVersion", "v4.0"}})
        ElseIf CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008() Then
            provider = New Microsoft.CSharp.CSharpCodeProvider(New Dictionary(Of String, String) From {{"CompilerVersion", "v3.5"}})
        Else
            provider = New Microsoft.CSharp.CSharpCodeProvider()
        End If

        Return provider
    End Function

    Protected Overrides Function FileNamesToCompile() As String()
        Return Project.TargetFileNames()
    End Function

    Protected Overrides Function ScriptToCompile() As String
        Return CType(Project, VBScriptProject).ConvertedText()
    End Function


    Public Overrides Sub CompileProject()
        Try

            If ApplicationSettings.LogDiagnostics Then
                WriteDiagnosticLine("Project", "Compile", PassNbr + 1)
            End If

            ' Start and end events are raised only when this is not part of a multi-project
            ' conversion.
            If Not Project.MultiProjectConversion Then
                Project.RaiseConversionEvent(ConversionEventType.CompileStarted, Nothing, Nothing, "Compile Started")
            End If

            ' The Visual Studio route is taken when CompileMethod is Visual_Studio, or when it is
            ' Visual_Studio_If_Necessary and the project has at least one XAML file; any other
            ' setting compiles through the framework.
            If ApplicationSettings.CompileMethod = CompileMethodType.Visual_Studio OrElse
        (ApplicationSettings.CompileMethod = CompileMethodType.Visual_Studio_If_Necessary AndAlso Project IsNot Nothing AndAlso Project.XamlFiles.Count > 0) Then
                CompileProjectWithVSCompiler()
            Else
                CompileProjectWithFramework()
            End If

            PassNbr += 1

            If CompilerResults IsNot Nothing Then

                ' Project errors are replaced only when results exist, but
                ' StoreCompilerErrorsInFiles runs in either case.
                Project.CompilerErrors = CompilerResults.CompilerErrors

            End If

            Project.StoreCompilerErrorsInFiles()

            If CompilerResults IsNot Nothing AndAlso Not Project.MultiProjectConversion Then
                Project.RaiseConversionEvent(ConversionEventType.CompileEnded, Nothing, Nothing, "Warnings: " & CompilerResults.NumberWarnings() & ", Errors: " & CompilerResults.NumberErrors())
            End If

        Catch ex As Exception
            ' Exceptions go to HandleException, so a failed compile does not propagate to the
            ' caller.
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Try to fix the compiler errors of the project.
    ''' </summary>
    ''' <returns>True if lines were changed or fixable lines were found.</returns>
    Public Function FixProject(afterCodeFormatting As Boolean) As Boolean
        Dim bTotalChanged As Boolean
        Dim ceLineNumber As Integer
        Dim ceVBFileName As String = ""
        Dim changed As Boolean
        Dim countFixableLines As Integer
        Dim firstPass As Boolean

        If ApplicationSettings.LogDiagnostics Then
            WriteDiagnosticLine("Project", "FixProject")
        End If

        ' Per-run tables used by individual error fixes and the shared error data table are reset
        ' so entries from an earlier fix pass do not carry over.
        CompilerErrorCS0246.ErrorTextTable = New Hashtable()
        CompilerErrorCS0122.MembersFixed = New Hashtable

        CSharpCompilerError.ClearDataTableRows()

        firstPass = True
        bTotalChanged = False
        ceLineNumber = -1
        countFixableLines = 0
        ceVBFileName = ""

        If CompilerResults IsNot Nothing Then
            ' Sorting matters for the line check below, which only skips an error that follows the
            ' last fixed or fixable error on the same line and file.
            CompilerResults.CompilerErrors.SortErrors()
        End If

        ForceRecompile = False

        If CompilerResults IsNot Nothing Then

            For Each CEx As CSharpCompilerError In CompilerResults.CompilerErrors.Contents

                If ApplicationSettings.LogDiagnostics Then
                    WriteDiagnosticLine("Project", "CompilerError", CEx.ErrorNumber(), CEx.ErrorText(), CEx.CompilerError.FileName, CEx.CompilerError.Line.ToString(), CEx.CompilerError.Column.ToString())
                    WriteDiagnosticLine("Project", "VB Line", CEx.VBLineNbr.ToString(), CEx.VBLineText)
                    If CEx.TargetLine IsNot Nothing Then
                        WriteDiagnosticLine("Project", "C# Line", CEx.TargetLine.LineNumber.ToString(), CEx.TargetLine.Text)
                    End If
                End If

                If CEx.CompilerError.Line <> ceLineNumber OrElse CEx.CompilerError.FileName <> ceVBFileName Then

                    changed = False
                    ' After code formatting, only errors flagged by IsPostFormattingCompilerError
                    ' are fixed; the others still reach InsertNote below.
                    If Not afterCodeFormatting OrElse (afterCodeFormatting AndAlso CEx.IsPostFormattingCompilerError()) Then
                        changed = CEx.Fix()
                        countFixableLines = countFixableLines + CEx.AvailableLineCount()

                    End If

                    If changed Then
                        bTotalChanged = True

                        ' A fix that sets ForceRecompile ends the walk right after this error's
                        ' note is recorded, leaving later errors for the next compile.
                        If ForceRecompile Then
                            If firstPass = False Then
                                CEx.Insert()
                            End If
                            CEx.InsertNote()
                            Exit For
                        End If
                    End If

                    If changed OrElse CEx.AvailableLineCount() > 0 Then
                        ceLineNumber = CEx.CompilerError.Line
                        ceVBFileName = CEx.CompilerError.FileName
                    End If
                End If

                If firstPass = False Then
                    CEx.Insert()
                End If
                CEx.InsertNote()


                Project.RaiseConversionEvent(ConversionEventType.CompilerError, Nothing, Nothing, "")

                ' A negative sort number ends the walk after this error and its note are inserted.
                If CEx.ErrorNumberForSorting() < 0 Then
                    CEx.Insert()
                    CEx.InsertNote()
                    Exit For
                End If
            Next
        End If

        If bTotalChanged Then
            Project.RewriteTargetLines()
        End If

        ' True when any line changed or fixable lines were counted; for example, no changes but
        ' AvailableLineCount totalling 3 still returns True.
        Dim b As Boolean = bTotalChanged Or countFixableLines > 0

        ' When nothing changed and nothing is fixable, every error is inserted, so all the
        ' remaining errors are recorded.
        If firstPass AndAlso Not b AndAlso CompilerResults IsNot Nothing Then

            For Each CEx As CSharpCompilerError In CompilerResults.CompilerErrors.Contents
                CEx.Insert()
            Next
        End If

        CSharpCompilerError.DoBulkInsert()


        Return b
    End Function


  

    Sub WriteErrors()
        Return
    End Sub


End Class
