''' <summary>
''' Base for compiler-error objects, each wrapping one CodeDom CompilerError with its project and
''' the VB source file the error maps back to. Number, column and message are exposed in the forms
''' the fixers compare against, with messages reworded into one standard phrasing. A shared table,
''' filled by reflection on first use, maps error numbers to the concrete classes that handle them.
''' CreateCompilerErrorClass uses that table to build the right subclass, falling back to a default
''' class. Subclasses decide whether an error is ignored, which logical line it concerns and how it
''' is inserted.
''' </summary>
Public MustInherit Class CompilerErrorAbstract
Inherits VBConverterObject

    Public CompilerError As System.CodeDom.Compiler.CompilerError
    Public Project As VBProjectFile
    Public VBFile As VBFile
    ''' <summary>
    ''' Source text of the error's line; LineText turns Nothing into an empty string.
    ''' </summary>
    Protected m_LineText As String
    ''' <summary>
    ''' Error number to handler type, built once by ErrorClasses and shared by all instances.
    ''' </summary>
    Private Shared m_ErrorClasses As Hashtable

    Public MustOverride Function ErrorNumber() As String
    Public MustOverride Function ShouldIgnore() As Boolean
    Public MustOverride Function LogicalLine() As LogicalLine
    Public MustOverride Sub Insert()

    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' FindVBFile reads both the error and the project, so it runs only after both are stored.
    ''' </summary>
    Protected Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        Me.New()
        Me.CompilerError = ce
        Me.Project = project
        Me.VBFile = Me.FindVBFile
    End Sub

    Public Function Column() As Integer
        Return Me.CompilerError.Column
    End Function

    ''' <summary>
    ''' Messages mcs (the compiler behind CodeDom under Mono) words otherwise than csc, and csc's
    ''' wording, which the fixers read.
    ''' </summary>
    Private Shared ReadOnly McsMessages(,) As String = {
        {"^Type '(.*)' does not contain a definition for '(.*)' and no extension method '(.*)' of type '(.*)' could be found\..*$", "'$1' does not contain a definition for '$2' and no accessible extension method '$3' accepting a first argument of type '$4' could be found (are you missing a using directive or an assembly reference?)"},
        {"^Argument '#(\d+)' cannot convert '(.*)' expression to type '(.*)'$", "Argument $1: cannot convert from '$2' to '$3'"},
        {"^Argument '#(\d+)' is missing '(\w+)' modifier$", "Argument $1 must be passed with the '$2' keyword"},
        {"^The '(.*)' operator cannot be applied to operand of type '(.*)'$", "Operator '$1' cannot be applied to operand of type '$2'"},
        {"^An object reference is required to access non-static member '(.*)'$", "An object reference is required for the non-static field, method, or property '$1'"},
        {"^No overload for method '(.*)' takes '(\d+)' arguments$", "No overload for method '$1' takes $2 arguments"}}

    ''' <summary>
    ''' The message as csc words it: mcs's quotes `name' become 'name', and the messages above are
    ''' reworded.
    ''' </summary>
    Public Function ErrorText() As String
        ' Backtick quotes are turned into apostrophes first, so the table's apostrophe-quoted
        ' patterns can match. Every pattern is then applied in order to the running text. E.g.
        ' "The `+' operator cannot be applied to operand of type `bool'" becomes "Operator '+'
        ' cannot be applied to operand of type 'bool'".
        Dim s As String = System.Text.RegularExpressions.Regex.Replace(Me.CompilerError.ErrorText, "`([^`']*)'", "'$1'")
        For i As Integer = 0 To McsMessages.GetUpperBound(0)
            s = System.Text.RegularExpressions.Regex.Replace(s, McsMessages(i, 0), McsMessages(i, 1))
        Next
        Return s
    End Function

    Public Function LineText() As String
        If (Me.m_LineText Is Nothing) Then
            Return ""
        End If
        Return Me.m_LineText
    End Function

    Public Function ErrorNumberAsInteger() As Integer
        Dim num As String = Me.CompilerError.ErrorNumber
        ' The prefix is stripped before the numeric test; anything still not numeric gives 0.
        num = Replace(num, ModCSharp.CompilerErrorPrefix, "")
        If ((Not num Is Nothing AndAlso IsNumeric(num))) Then
            Return CInt(num)
        End If
        Return 0
    End Function

    Public Function ErrorNumberForSorting() As Integer
        Dim n As Integer = ErrorNumberAsInteger()
        ' These numbers are remapped to negative keys, below any real error number: 1031 to -1,
        ' 104 to -2, and 11 and 12 to -3.
        If n = 1031 Then n = -1 '*** Report the DoEvents errors first
        If n = 104 Then n = -2 '*** ... followed by the "Shared" and read-only errors
        If n = 12 OrElse n = 11 Then n = -3 '*** Then do missing assembly errors
        Return n
    End Function

    Public Shared ReadOnly Property ErrorClasses() As Hashtable
        Get
            ' The table is created on the first read and filled before it is returned; later reads
            ' return the same table.
            If (CompilerErrorAbstract.m_ErrorClasses Is Nothing) Then
                CompilerErrorAbstract.m_ErrorClasses = New Hashtable
                CompilerErrorAbstract.PopulateErrorClasses()
            End If
            Return CompilerErrorAbstract.m_ErrorClasses
        End Get
    End Property

    Public Shared Function CreateCompilerErrorClass(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile, ByVal defaultCompilerErrorClass As Type) As CompilerErrorAbstract
        Try
            Dim args() As Object = {ce, project}
            ' A registered number gets its class, any other the default class. Both are built with
            ' the arguments (ce, project), so each needs a constructor taking exactly those.
            If ErrorClasses().ContainsKey(ce.ErrorNumber) Then
                Dim t As Type = CType(ErrorClasses().Item(ce.ErrorNumber), Type)
                Return CType(Activator.CreateInstance(t, args), CompilerErrorAbstract)
            End If
            Return CType(Activator.CreateInstance(defaultCompilerErrorClass, args), CompilerErrorAbstract)

        Catch ex As Exception
            HandleException(ex)
            ' On failure the default class is built with its parameterless constructor instead.
            Return CType(Activator.CreateInstance(defaultCompilerErrorClass), CompilerErrorAbstract)
        End Try
    End Function

    ''' <summary>
    ''' Each concrete subclass in this assembly is built with its parameterless constructor only to
    ''' read ErrorNumber, which becomes its key. A class that fails to construct, or whose number is
    ''' already present (Hashtable.Add throws on a duplicate key), goes to HandleException and is
    ''' skipped. Reading ErrorClasses here does not recurse, because the table is assigned before
    ''' this runs.
    ''' </summary>
    Private Shared Sub PopulateErrorClasses()
        Dim types() As Type = ModMain.GetTypes(GetType(CompilerErrorAbstract).Assembly)
        For Each t As Type In types
            ' GetTypes leaves Nothing for the types that failed to load.
            If t IsNot Nothing AndAlso t.IsSubclassOf(GetType(CompilerErrorAbstract)) AndAlso Not t.IsAbstract Then
                Try
                    Dim ce As CompilerErrorAbstract = CType(Activator.CreateInstance(t), CompilerErrorAbstract)
                    CompilerErrorAbstract.ErrorClasses.Add(ce.ErrorNumber, t)
                Catch ex As Exception
                    Call HandleException(ex)
                End Try
            End If
        Next t
    End Sub

    ''' <summary>
    ''' Maps the error's file name, which names a generated target-language file, back to a VB file
    ''' in the project. It tries progressively looser matches against upper-case names and returns
    ''' Nothing when none fits.
    ''' </summary>
    Public Function FindVBFile() As VBFile
        ' A VBScript project maps every error to the first file its VbFiles yields; with no files
        ' the search goes on below.
        If Me.Project.IsVBScriptProject Then
            For Each vbf As VBScriptFile In Me.Project.VbFiles.Values
                Return vbf
            Next vbf
        End If

        Dim fileName As String = Me.CompilerError.FileName
        If fileName = "" Then
            Return Nothing
        End If
        Dim isTargetDirectoryPrefixPresent As Boolean = Me.Project.IsNotVS2003
        ' A drive letter (second character ':') marks a full path, which is treated as carrying
        ' the target-directory prefix.
        If fileName.Length > 1 AndAlso Mid(fileName, 2, 1) = ":" Then
            isTargetDirectoryPrefixPresent = True
        End If
        ' The target directory is cut off and the extension with its dot replaced by .VB, e.g.
        ' "<TargetDirectory>Form1.<ext>" becomes "FORM1.VB"; a .CLS key of the same base name is
        ' also accepted.
        If isTargetDirectoryPrefixPresent AndAlso (Not (Me.Project) Is Nothing) AndAlso fileName.StartsWith(Me.Project.TargetDirectory, StringComparison.OrdinalIgnoreCase) Then
            fileName = Mid(fileName, Me.Project.TargetDirectory.Length + 1)
            fileName = Left(fileName.ToUpper, fileName.Length - ModCSharp.TargetLanguageFileExtension.Length - 1) & ".VB"
            If Me.Project.VbFiles.ContainsKey(fileName) Then
                Return CType(Me.Project.VbFiles.Item(fileName), VBFile)
            End If
            If Me.Project.VbFiles.ContainsKey(Replace(fileName, ".VB", ".CLS")) Then
                Return CType(Me.Project.VbFiles.Item(Replace(fileName, ".VB", ".CLS")), VBFile)
            End If
            ' If neither key exists, the name is treated as having no prefix from here on.
            isTargetDirectoryPrefixPresent = False
        End If

        If isTargetDirectoryPrefixPresent Then
            ' Only the part after the target-language directory segment is kept, and a leading
            ' Properties\ folder becomes My Project\; Mid from 12 drops the 11 characters of
            ' "Properties\".
            Dim pos As Integer = InStr(fileName, "\" & ModCSharp.TargetLanguageDirectory & "\")
            If pos Then fileName = Mid(fileName, pos + 4)
            If fileName.ToUpper Like "PROPERTIES\*" Then
                fileName = "My Project\" & Mid(fileName, 12)
            End If
        Else
            ' Without a prefix, everything up to and including the first backslash is dropped.
            Dim posN As Integer = InStr(fileName, "\")
            If posN Then fileName = Right(fileName, fileName.Length - posN)
        End If
        ' The extension and its dot become .VB, e.g. "Form1.<ext>" becomes "FORM1.VB".
        fileName = Left(fileName.ToUpper, fileName.Length - ModCSharp.TargetLanguageFileExtension.Length - 1) & ".VB"
        Dim key As String
        ' First pass: the last segment of the name is compared with each key, and a .CLS key whose
        ' base name matches is accepted too.
        For Each key In Me.Project.VbFiles.Keys
            ' Compilers under Mono write paths with /.
            Dim a() As String = fileName.Split("\"c, "/"c)
            If key Like "*.CLS" AndAlso (Left(key, key.Length - 3) & "VB") = a(UBound(a)) Then
                Return CType(Me.Project.VbFiles.Item(key), VBFile)
            End If
            If key.ToUpper = a(UBound(a)) Then
                Return CType(Me.Project.VbFiles.Item(key), VBFile)
            End If
        Next key

        ' Second pass: an exact key, or a key that starts with a backslash and ends with the name.
        If Not Me.Project.VbFiles.ContainsKey(fileName) Then
            For Each key In Me.Project.VbFiles.Keys
                If key = fileName.ToUpper OrElse key Like ("\*" & fileName.ToUpper) Then
                    Return CType(Me.Project.VbFiles.Item(key), VBFile)
                End If
            Next
        Else
            Return CType(Me.Project.VbFiles.Item(fileName), VBFile)
        End If

        ' Last pass: the final path segments of key and name are compared, with the key's segment
        ' upper-cased.
        For Each key In Me.Project.VbFiles.Keys
            Dim a() As String = key.Split("\"c)
            Dim a2() As String = fileName.Split("\"c, "/"c)
            If a(UBound(a)).ToUpper = a2(UBound(a2)) Then
                Return CType(Me.Project.VbFiles.Item(key), VBFile)
            End If
        Next key

        ' When nothing matches, the project's Id is passed to InsertProjectGroupProject with the
        ' group "Compiler Error Filename Not Found".
        If Not Me.Project Is Nothing Then
            ModDatabaseCommon.InsertProjectGroupProject("Compiler Error Filename Not Found", Me.Project.Id)
        End If
        Return Nothing

    End Function

End Class
