' Compiles a VB project, then lets each compiler error try to fix its source, and compiles once
' more if any error asks for it. Errors from the last pass are then recorded row by row and
' bulk-inserted. Compilation goes through the CodeDom VBCodeProvider, except on Mono with a
' command-line compiler path set. CompilerOptions turns the project's Option settings, imports,
' root namespace, configuration, MyType and startup object into one vbc switch string. File names
' are given either in full or relative to the project directory.
Imports System.CodeDom.Compiler

Public Class VBLanguageCompiler
    Inherits LanguageCompilerAbstract

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(project As VBProjectFile)
        MyBase.New(project)
    End Sub

    Public Overrides Function CompilerExe() As String
        Return "vbc.exe"
    End Function

    Public Overrides Function FileExtension() As String
        Return "vb"
    End Function

    Public Overrides Function IsVBCompiler() As Boolean
        Return True
    End Function

    Public Overrides Function DefaultCompilerErrorClass() As Type
        Return GetType(VBDefaultCompilerError)
    End Function

    Protected Overrides Function ProjectFileName() As String
        Return Project.FileName
    End Function

    ''' <summary>
    ''' Mono's VB code provider runs vbnc, which Mono no longer ships; there the project's
    ''' command-line vbc compiles it.
    ''' </summary>
    Private Sub Compile()
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Project.CommandLineCompilerPath <> "" Then
            CompileProjectWithCommandLineCompiler()
        Else
            CompileProjectWithFramework()
        End If
    End Sub

    Public Overrides Sub CompileProject()
        Try
            Compile()
            ' Only one recompile is made, even if errors from the second pass would ask for
            ' another.
            Dim recompile = False

            If CompilerResults IsNot Nothing AndAlso CompilerResults.CompilerErrors IsNot Nothing Then
                For Each vbErr As VBCompilerError In CompilerResults.CompilerErrors.Contents
                    vbErr.FixCompilerError()
                    If vbErr.ShouldRecompile() Then recompile = True
                Next
            End If

            If recompile Then
                CompilerParameters = Nothing
                Compile()
            End If

            ' The errors recorded here come from the second pass when a recompile happened,
            ' otherwise from the first.
            VBCompilerError.ClearDataTableRows()

            If CompilerResults IsNot Nothing Then
                For Each vbErr As VBCompilerError In CompilerResults.CompilerErrors.Contents
                    vbErr.Insert()
                    vbErr.SaveToLogicalLine()
                Next
            End If

            VBCompilerError.DoBulkInsert()
        Catch ex As Exception
            ' After an exception, DoBulkInsert is skipped and HandleException receives it.
            HandleException(ex)
        End Try
    End Sub

    Protected Overrides Function CodeProvider() As CodeDomProvider
        ' Newer versions are checked first, so a VS2010 or later project gets v4.0, a VS2008
        ' project gets v3.5, and any other project gets the provider's default.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
            Return New VBCodeProvider(New Dictionary(Of String, String) From {{"CompilerVersion", "v4.0"}})
        ElseIf CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008() Then
            Return New VBCodeProvider(New Dictionary(Of String, String) From {{"CompilerVersion", "v3.5"}})
        Else
            Return New VBCodeProvider()
        End If
    End Function

    Protected Overrides Function CompilerOptions() As String
        Dim options As String = ""
        ' With OptionExplicit on, OptionCompare "Text", imports System and Foo=Bar.Baz, and
        ' RootNamespace App, the string begins "/optionstrict /optionexplicit /warnaserror-
        ' /optioncompare:text /imports:System,"Foo=Bar.Baz" /rootnamespace:App".
        options = "/optionstrict"
        If Project.OptionExplicit Then
            options += " /optionexplicit"
        End If
        options += " /warnaserror-"
        If Project.OptionInfer Then
            options += " /optioninfer+"
        End If
        If Project.OptionCompare <> "" Then
            ' Any OptionCompare other than Binary or Text, in any case, adds no switch.
            Select Case Project.OptionCompare.ToUpper()
                Case "BINARY"
                    options += " /optioncompare:binary"
                Case "TEXT"
                    options += " /optioncompare:text"
            End Select
        End If
        If Project.ImportDefinitions.Keys.Count > 0 Then
            options += " /imports:"
            For Each def As Object In Project.ImportDefinitions.Keys
                Dim d As String = CStr(def)
                ' An alias import such as Foo=Bar.Baz is wrapped in quotes, while a plain
                ' namespace is not.
                If InStr(d, "=") > 0 Then
                    d = """" & d & """"
                End If
                options += d & ","
            Next
            ' Drops the comma after the last import.
            options = Left(options, options.Length - 1)
        End If
        If Project.RootNamespace <> "" Then
            options += " /rootnamespace:" & Project.RootNamespace
        End If
        options += " /D:CONFIG=""" & Project.ConfigurationToCompile() & """"
        If Project.MyType <> "" Then
            ' Unlike CONFIG, this value's quotes are preceded by backslashes, giving
            ' /D:_MyType=\"WindowsForms\" for MyType WindowsForms.
            options += " /D:_MyType=\""" & Project.MyType & "\"""
        End If
        ' The case-insensitive check means a Library project never gets /main, even if it has a
        ' startup object.
        If Project.StartupObject <> "" AndAlso Project.MyType.ToUpper() <> "LIBRARY" Then
            options += " /main:""" & Project.StartupObject & """"
        End If
        Return options
    End Function

    Protected Overrides Function FileNamesToCompile() As String()
        Return Project.VBFileNames()
    End Function

    Protected Overrides Function RelativeFileNamesToCompile() As String()
        Dim fileNames(0 To Project.VBFileNames().Length - 1) As String
        Dim i As Integer = 0
        For Each fileName In Project.VBFileNames()
            ' Mid is 1-based, so starting at Directory.Length + 2 skips the directory and one
            ' separator; for directory "C:\p" and file "C:\p\a.vb" it starts at 6 and gives
            ' "a.vb".
            fileNames(i) = Mid(fileName, Project.Directory.Length + 2)
            i += 1
        Next
        Return fileNames
    End Function

    Protected Overrides Function ScriptToCompile() As String
        ' The cast throws InvalidCastException when Project is not a VBScriptProject.
        Return CType(Project, VBScriptProject).VBText()
    End Function
End Class
