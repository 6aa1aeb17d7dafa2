' Shared settings, lookup tables and string constants for converting VB.NET source to C#, plus
' small helpers for digits, identifiers, XML attributes and file copying. InitializeDllData loads
' settings, detects installed frameworks and Visual Studio versions, initialises data and opens
' the database, in that order. CopyFile checks the source, creates the target folder and starts
' _CopyFile on a thread-pool thread, returning a handle the caller can wait on. Both copy routines
' read the shared FileErrorAction setting to decide whether to prompt the user, retry, give up or
' abort the conversion.
Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO
Imports WinMerge

Partial Public Module ModMain
    Public IsBulkTest As Boolean = False

    Public MaxTargetLineLength As Integer = 2000
    Public CacheExternalAssemblyRejects As Boolean = True

    Public LogExceptions As Boolean = False

    Public ConvertTypesDuringConversion As Boolean = False

    ''' <summary>
    ''' Holds both namespace-qualified and short forms of the same enum type names, and some names
    ''' appear more than once.
    ''' </summary>
    Public BitmaskTypes() As String =
    {"AnchorStyles",
     "System.Windows.Forms.AnchorStyles",
     "ControlStyles",
     "DrawItemState",
     "Microsoft.VisualBasic.MsgBoxStyle",
     "System.Windows.Forms.DragDropEffects",
     "System.Data.ConnectionState",
     "System.Reflection.BindingFlags",
     "System.Text.RegularExpressions.RegexOptions",
     "System.Windows.Forms.Keys",
     "System.Reflection.MethodAttributes",
     "System.Security.AccessControl.FileSystemRights",
     "C1.Win.C1Command.ButtonLookFlags",
     "System.Windows.Forms.TextFormatFlags",
     "Infragistics.Win.UltraWinSchedule.RecurrencePatternDaysOfWeek",
     "System.Drawing.FontStyle",
     "BindingFlags",
     "MsgBoxStyle",
     "RegexOptions",
     "DragDropEffects",
     "System.CodeDom.MemberAttributes",
     "MemberAttributes",
     "Microsoft.DirectX.DirectPlay.SessionFlags", 'MSCorLib bit masks
     "Microsoft.DirectX.Direct3D.ClearFlags",
     "Microsoft.DirectX.Direct3D.CreateFlags",
     "Microsoft.DirectX.Direct3D.PitchAndFamily",
     "Microsoft.DirectX.Direct3D.ShaderFlags",
     "Microsoft.DirectX.Direct3D.VertexFormats",
     "Microsoft.DirectX.DirectDraw.DrawFastFlags",
     "Microsoft.DirectX.DirectInput.CooperativeLevelFlags",
     "Microsoft.DirectX.DirectInput.EffectFlags",
     "Microsoft.DirectX.DirectInput.EffectParameterFlags",
     "Microsoft.DirectX.DirectInput.EnumDevicesFlags",
     "Microsoft.DirectX.DirectPlay.SendFlags",
     "Microsoft.DirectX.DirectPlay.Voice.ClientConfigFlags",
     "Microsoft.Samples.FileDemo.ChangeType",
     "SQLDMO.SQLDMO_SCRIPT_TYPE",
     "Steepvalley.Windows.Forms.Common.Graphics.Corner",
     "System.AttributeTargets",
     "System.Data.SqlTypes.SqlCompareOptions",
     "System.Drawing.Imaging.PixelFormat",
     "System.Globalization.NumberStyles",
     "System.IO.IsolatedStorage.IsolatedStorageScope",
     "System.IO.NotifyFilters",
     "DotNetNuke.Security.PortalSecurity.FilterFlag",
     "FastReport.PreviewButtons",
     "Infragistics.Documents.Graphics.FontStyle",
     "Infragistics.UltraChart.Core.Primitives.PCaps",
     "Infragistics.Win.AppearancePropFlags",
     "Infragistics.Win.DrawPhase",
     "Infragistics.Win.UltraWinTabs.ScrollButtonTypes",
     "System.Dialog.FontStyle",
     "System.IO.FileAttributes",
     "System.Reflection.MemberTypes",
     "System.Reflection.MethodAttributes",
     "System.Reflection.TypeAttributes",
     "System.Security.AccessControl.AccessControlSections",
     "System.Security.AccessControl.ControlFlags",
     "System.Security.AccessControl.FileSystemRights",
     "System.Security.Permissions.FileIOPermissionAccess",
     "System.Windows.Automation.TreeScope",
     "System.Windows.Forms.ControlStyles",
     "System.Windows.Forms.Keys",
     "System.Windows.Forms.MessageBoxOptions",
     "System.Windows.Forms.RichTextBoxFinds",
     "System.Windows.Forms.TextFormatFlags",
     "System.Windows.Forms.ToolStripStatusLabelBorderSides",
     "SessionFlags",
     "ClearFlags",
     "CreateFlags",
     "PitchAndFamily",
     "ShaderFlags",
     "VertexFormats",
     "DrawFastFlags",
     "CooperativeLevelFlags",
     "EffectFlags",
     "EffectParameterFlags",
     "EnumDevicesFlags",
     "SendFlags",
     "ClientConfigFlags",
     "ChangeType",
     "SQLDMO_SCRIPT_TYPE",
     "Corner",
     "AttributeTargets",
     "SqlCompareOptions",
     "PixelFormat",
     "NumberStyles",
     "IsolatedStorageScope",
     "NotifyFilters",
     "FilterFlag",
     "PreviewButtons",
     "FontStyle",
     "PCaps",
     "AppearancePropFlags",
     "DrawPhase",
     "ScrollButtonTypes",
     "FontStyle",
     "FileAttributes",
     "MemberTypes",
     "MethodAttributes",
     "TypeAttributes",
     "AccessControlSections",
     "ControlFlags",
     "FileSystemRights",
     "FileIOPermissionAccess",
     "TreeScope",
     "ControlStyles",
     "Keys",
     "MessageBoxOptions",
     "RichTextBoxFinds",
     "TextFormatFlags",
     "ToolStripStatusLabelBorderSides"}

    ''' <summary>
    ''' These module-level lists are created once when the module is first used and are shared by
    ''' all code that touches them.
    ''' </summary>
    Public AddressOfTokens As New ArrayList

    Public ExitAndContinueLines As New ArrayList

    Public HandlesClauseTokens As New ArrayList

    Public PropertyLines As New ArrayList


    Public IntDropoff As Int32

    Public ParseTokens() As Char = New Char() {"%"c, ">"c, " "c, "<"c, ">"c, "#"c, Chr(34), ","c, "'"c, "R"c, "r"c, "+"c, "-"c, "^"c, "*"c, "/"c, "&"c, "="c, "("c, ")"c, "{"c, "}"c, "_"c, ":"c, vbTab, " "c, "$"c}

    Public CurrentProject As VBProjectFile

    Private members As New Hashtable

    Private methods As New Hashtable

    Public Const TEMP_VB_FILE_NAME As String = "__Temp_VB_File.vb"

    Public Const MULTIPLICATION As Char = "*"c
    Public Const DIVISION As Char = "/"c
    Public Const ADDITION As Char = "+"c
    Public Const SUBTRACTION As Char = "-"c
    Public Const EXPONENTIATION As Char = "^"c
    Public Const EQUALS_INDICATOR As Char = "="c
    Public Const CONCATENATION As Char = "&"c
    Public Const END_OF_LABEL_INDICATOR As String = ":"
    Public Const LINE_CONTINUATION As Char = "_"c
    Public Const LINE_SPLIT As Char = ":"c
    Public Const COMMA As Char = ","c
    Public Const DOUBLE_QUOTE As Char = Chr(34)
    Public Const SINGLE_QUOTE As Char = "'"c
    Public Const LEFT_PAREN As Char = "("c
    Public Const RIGHT_PAREN As Char = ")"c
    Public Const SPACE As Char = " "c
    Public Const HEX_CONSTANT_INDICATOR As String = "&H"
    Public Const BINARY_CONSTANT_INDICATOR As String = "&B"
    Public Const OCTAL_CONSTANT_INDICATOR As String = "&O"
    Public Const DATE_CONSTANT_INDICATOR As Char = "#"c
    Public Const CHAR_CONSTANT_INDICATOR As String = "C"
    Public Const ARRAY_START_INDICATOR As Char = "{"c
    Public Const ARRAY_END_INDICATOR As Char = "}"c
    Public Const ATTRIBUTE_START_INDICATOR As Char = "<"c
    Public Const ATTRIBUTE_END_INDICATOR As Char = ">"c

    Public Const LESS_THAN As String = "<"
    Public Const GREATER_THAN As String = ">"
    Public Const LEFT_SHIFT As String = "<<"
    Public Const RIGHT_SHIFT As String = ">>"

    Public Const VB_PROJECT_TYPE_GUID As String = "F184B08F-C81C-45F6-A57F-5ABD9991F28F"

    Public Const NOT_AN_OPERATOR As Integer = 99

    Public Const Rename_Suffix As String = "_Renamed"

    Public Const FunctionReturnVariable As String = "returnValue"

    Public Const CompilerErrorLogFileName As String = "CompilerErrorLog.txt"

    Public Const LorneRexWarning As String = "LorneRex Warning:"
    Public Const LorneRexNote As String = "LorneRex Note:"

    Public Const TOKEN_NOT_FOUND As Int32 = -1

    ''' <summary>
    ''' Ranking values for how well an argument type fits a parameter type, with an exact match
    ''' scoring highest at 5 and odd conversions lowest at 1. Widening, enum-to-integer and
    ''' event-handler conversions tie at 4, and narrowing and numeric-to-string conversions tie at
    ''' 3.
    ''' </summary>
    Private Const EXACT_MATCH As Integer = 5
    Private Const WIDENING_CONVERSION As Integer = 4
    Private Const ENUM_INT_MATCH As Integer = 4
    Private Const NARROWING_CONVERSION As Integer = 3
    Private Const NUMERIC_TO_STRING_CONVERSION As Integer = 3
    Private Const EVENT_HANDLER_CONVERSION As Integer = 4
    Private Const OBJECT_TO_ANYTHING_CONVERSION As Integer = 2
    Private Const ANYTHING_TO_OBJECT_CONVERSION As Integer = 2
    Private Const WIERD_CONVERSION As Integer = 1

    ''' <summary>
    ''' The VB type characters that may end an identifier: % Integer, &amp; Long, @ Decimal, !
    ''' Single, # Double, $ String.
    ''' </summary>
    Private Const TypeChars As String = "%&@!#$"

    ''' <summary>
    ''' All of these keys are keywords in C#, and each value is empty.
    ''' </summary>
    Private reservedWords As New Dictionary(Of String, String) From {
        {"bool", ""},
        {"int", ""},
        {"override", ""},
        {"fixed", ""},
        {"continue", ""},
        {"params", ""},
        {"switch", ""},
        {"void", ""},
        {"checked", ""},
        {"unchecked", ""},
        {"ref", ""},
        {"this", ""},
        {"out", ""}
}

    ''' <summary>
    ''' Settings are loaded before the detection and data steps run, and the database is opened
    ''' last.
    ''' </summary>
    Public Sub InitializeDllData()
        ApplicationSettings.InitializeSettings()
        DetectDotNetFrameworkVersionsInstalled()
        DetectVisualStudioVersionsInstalled()
        InitializeData()

        OpenDatabase()
    End Sub

    ''' <summary>
    ''' The returned C# snippet assigns this to the static defaultInstance field. It therefore only
    ''' compiles inside an instance member of a class that declares that field, such as the one
    ''' DefaultInstanceRegion produces.
    ''' </summary>
    Public Function DefaultInstanceInitialization() As String
        Return vbCrLf & vbCrLf & "//Added to support default instance behavour in C#" & vbCrLf & "if (defaultInstance == null)" & vbCrLf & "defaultInstance = this;"
    End Function

    ''' <summary>
    ''' Builds a C# region with a lazily created static Default property. The getter creates the
    ''' form on first use and hooks FormClosed to reset the field to null, so the next access after
    ''' the form closes builds a new instance. The token FORM_NAME appears three times and is
    ''' returned unchanged.
    ''' </summary>
    Public Function DefaultInstanceRegion() As String
        Return vbCrLf & vbCrLf & "#region Default Instance" & vbCrLf & vbCrLf & "private static FORM_NAME defaultInstance;" & vbCrLf & vbCrLf & "/// <summary>" & vbCrLf & "/// Added by the VB.Net to C# Converter to support default instance behavour in C#" & vbCrLf & "/// </summary>" & vbCrLf & "public static FORM_NAME Default" & vbCrLf & "{" & vbCrLf & "get" & vbCrLf & "{" & vbCrLf & "if (defaultInstance == null)" & vbCrLf & "{" & vbCrLf & "defaultInstance = new FORM_NAME();" & vbCrLf & "defaultInstance.FormClosed += new System.Windows.Forms.FormClosedEventHandler(defaultInstance_FormClosed);" & vbCrLf & "}" & vbCrLf & vbCrLf & "return defaultInstance;" & vbCrLf & "}" & vbCrLf & "set" & vbCrLf & "{" & vbCrLf & "defaultInstance = value;" & vbCrLf & "}" & vbCrLf & "}" & vbCrLf & vbCrLf & "static void defaultInstance_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)" & vbCrLf & "{" & vbCrLf & "defaultInstance = null;" & vbCrLf & "}" & vbCrLf & vbCrLf & "#endregion"
    End Function

    ''' <summary>
    ''' Any exception from the check, such as a malformed path, is swallowed and reported as False.
    ''' </summary>
    Public Function DirectoryExists(ByVal dirName As String) As Boolean
        Try
            If Directory.Exists(dirName) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The first value stored for a key wins, and later adds with the same key are silently
    ''' dropped. A Nothing key still throws, because Hashtable.ContainsKey rejects null.
    ''' </summary>
    Public Sub HashTableAdd(ByRef ht As Hashtable, ByVal key As Object, ByVal value As Object)
        If Not ht.ContainsKey(key) Then
            ht.Add(key, value)
        End If
    End Sub

    ''' <summary>
    ''' Tries each of three fixed Windows roots with each of four GAC subfolders, keeping only the
    ''' folders that exist, in that order. For example, if only c:\windows\assembly\GAC_MSIL\
    ''' exists, the result is that single path with its trailing backslash. If none exist, the list
    ''' is empty.
    ''' </summary>
    Public Function GACPaths() As List(Of String)
        Dim ret As New List(Of String)

        Dim safeWinPaths() As String = {"c:\windows\assembly\", "c:\winnt\assembly\", "c:\win2000\assembly\"}
        Dim gacSubPaths() As String = {"GAC\", "GAC_32\", "GAC_64\", "GAC_MSIL\"}
        For Each safeWinPath As String In safeWinPaths
            If DirectoryExists(safeWinPath) Then
                For Each gacPath As String In gacSubPaths
                    Dim fullPath As String = safeWinPath & gacPath
                    If DirectoryExists(fullPath) Then
                        ret.Add(fullPath)
                    End If
                Next
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' When the numbers are equal, num2 is returned, which has the same value.
    ''' </summary>
    Public ReadOnly Property Max(ByVal num1 As Integer, ByVal num2 As Integer) As Integer
        Get
            If num1 > num2 Then
                Return num1
            Else
                Return num2
            End If
        End Get
    End Property

    ''' <summary>
    ''' An empty string has no characters to reject, so it returns True.
    ''' </summary>
    Public Function IsDigits(ByVal s As String) As Boolean
        For Each c As Char In s
            If Not IsDigit(c.ToString()) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Accepts 0 through 7 by way of IsOctalDigit, then 8 and 9 here.
    ''' </summary>
    Public Function IsDigit(ByVal c As String) As Boolean
        If IsOctalDigit(c) Then
            Return True
        End If

        Select Case c
            Case "8", "9"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Letters are matched by Select Case string equality, so whether lowercase a to f count
    ''' depends on the project's Option Compare setting.
    ''' </summary>
    Public Function IsHexDigit(ByVal c As String) As Boolean
        If IsDigit(c) Then
            Return True
        End If

        Select Case c
            Case "A", "B", "C", "D", "E", "F"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The range is a string comparison, and for a single character it accepts exactly 0 through 7.
    ''' </summary>
    Public Function IsOctalDigit(ByVal c As String) As Boolean
        Select Case c
            Case "0" To "7"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' An empty string is checked first so that Left has a character to examine. A Nothing argument
    ''' fails on the Length call.
    ''' </summary>
    Public Function HasLeadingSign(ByVal s As String) As Boolean
        If s.Length = 0 Then
            Return False
        End If
        Select Case Left(s, 1)
            Case "-", "+"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Walks the tree depth-first, adding the node's own matching attribute values before those of
    ''' its descendants. For example, &lt;a x="1"&gt;&lt;a x="2"/&gt;&lt;/a&gt; searched with "a"
    ''' and "x" gives {"1", "2"}. If a step fails, HandleException is called and the values gathered
    ''' so far are returned, so the caller still receives a partial list.
    ''' </summary>
    Public Function XmlAttributesNamed(ByVal node As XmlNode, ByVal nodeName As String, ByVal attributeName As String) As ArrayList
        Dim ret As New ArrayList
        Dim i As Integer
        Try
            Dim a As XmlAttribute
            Dim attributeValues(7) As String
            If node.Name = nodeName AndAlso Not (node.Attributes Is Nothing) AndAlso node.Attributes.Count > 0 Then
                For i = 0 To node.Attributes.Count - 1 Step 1
                    a = node.Attributes.Item(i)
                    If a.Name = attributeName Then
                        ret.Add(a.Value)
                    End If
                Next
            End If
            If node.HasChildNodes Then
                For i = 0 To node.ChildNodes.Count - 1 Step 1
                    Dim al As ArrayList = XmlAttributesNamed(node.ChildNodes.Item(i), nodeName, attributeName)
                    For Each s As String In al
                        ret.Add(s)
                    Next
                Next
            End If
            Return ret
        Catch ex As Exception
            HandleException(ex)
            Return ret
        End Try
    End Function

    ''' <summary>
    ''' Trims both names, removes every TargetSpecialChar and compares the results in upper case.
    ''' For example, "Foo " and "FOO" match.
    ''' </summary>
    Public Function IdentifierMatch(ByVal id1 As String, ByVal id2 As String) As Boolean
        Try
            If Replace(Trim(id1), TargetSpecialChar, "").ToUpper = Replace(Trim(id2), TargetSpecialChar, "").ToUpper Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' TargetSpecialChar is removed only from the definition name, and that happens before
    ''' trimming, while the reference name is only trimmed. Both are then compared in upper case.
    ''' </summary>
    Public Function ShouldCorrectSpelling(ByVal definitionName As String, ByVal referenceName As String) As Boolean
        Try
            If Trim(Replace(definitionName, TargetSpecialChar, "")).ToUpper = Trim(referenceName).ToUpper Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on the thread that CopyFile starts through BeginInvoke, so copy failures are handled
    ''' here and never reach CopyFile's catch.
    ''' </summary>
    Private Sub _CopyFile(ByVal fromFile As String, ByVal toFile As String, ByVal projectFile As VBProjectFile)
        Dim keepTrying As Boolean = True

        While keepTrying
            Try
                ' Cleared before the copy, so a successful copy ends the loop and only a Retry
                ' choice repeats it.
                keepTrying = False
                ' Passing True overwrites an existing target file.
                File.Copy(fromFile, toFile, True)

            Catch ex As Exception
                ' ReadFileErrorAction is called before each decision, so the setting in force at
                ' the time of the failure is what gets used.
                ApplicationSettings.ReadFileErrorAction()
                Dim errorAction As FileErrorActionType = ApplicationSettings.FileErrorAction

                Select Case errorAction
                    Case FileErrorActionType.Prompt_User
                        Dim f As New frmFileError
                        f.Title = "Error Copying File"
                        f.Message = ex.Message
                        f.ShowDialog()
                        f.Dispose()

                        Select Case frmFileError.FileErrorAction
                            Case FileErrorType.Abort
                                ' The abort is signalled to the project through a conversion
                                ' event, and the file is left uncopied.
                                projectFile.RaiseConversionEvent(ModCommon.ConversionEventType.AbortConversion, Nothing, Nothing, "")
                                Exit Sub

                            Case FileErrorType.Retry
                                keepTrying = True

                            Case FileErrorType.Ignore
                                keepTrying = False

                            Case FileErrorType.AlwaysIgnore
                                ' Saving Always_Ignore makes later failures in both copy routines
                                ' take the Always_Ignore branch without showing the dialog.
                                ApplicationSettings.FileErrorAction = FileErrorActionType.Always_Ignore
                                ApplicationSettings.SaveSettings()
                                keepTrying = False

                            Case Else
                                ShouldntGetHere()

                        End Select

                    Case FileErrorActionType.Always_Ignore
                        keepTrying = False

                    Case Else
                        ShouldntGetHere()

                End Select
            End Try
        End While

    End Sub

    ''' <summary>
    ''' Returns Nothing when the source file is missing or when starting the copy fails and is not
    ''' retried, so callers must check for Nothing before waiting on the handle.
    ''' </summary>
    Public Function CopyFile(ByVal fromFile As String, ByVal toFile As String, ByVal projectFile As VBProjectFile) As Threading.WaitHandle
        If Not File.Exists(fromFile) Then
            Return Nothing
        End If

        ' CreateDirectoryIfNeeded receives the target file path, not a folder path.
        CreateDirectoryIfNeeded(toFile)

        Dim keepTrying As Boolean = True
        While keepTrying
            Try
                keepTrying = False
                Dim d As New DelCopyFile(AddressOf _CopyFile)
                ' The returned handle is signalled when _CopyFile finishes, which includes any
                ' retries and dialogs it goes through.
                Return d.BeginInvoke(fromFile, toFile, projectFile, Nothing, Nothing).AsyncWaitHandle
            Catch ex As Exception
                Dim errorAction As FileErrorActionType = ApplicationSettings.FileErrorAction

                Select Case errorAction
                    Case FileErrorActionType.Prompt_User
                        Dim fileErrorForm As New frmFileError
                        fileErrorForm.Title = "Error Copying File"
                        fileErrorForm.Message = ex.Message
                        fileErrorForm.ShowDialog()
                        fileErrorForm.Dispose()

                        Select Case frmFileError.FileErrorAction
                            Case FileErrorType.Abort
                                projectFile.RaiseConversionEvent(ModCommon.ConversionEventType.AbortConversion, Nothing, Nothing, "")
                                Return Nothing

                            Case FileErrorType.Retry
                                keepTrying = True

                            Case FileErrorType.Ignore
                                Return Nothing

                            Case FileErrorType.AlwaysIgnore
                                ApplicationSettings.FileErrorAction = FileErrorActionType.Always_Ignore
                                ApplicationSettings.SaveSettings()
                                Return Nothing

                            Case Else
                                ShouldntGetHere()

                        End Select

                    Case FileErrorActionType.Always_Ignore
                        Return Nothing

                    Case Else
                        ShouldntGetHere()

                End Select
            End Try
        End While
        ' Reached only when a ShouldntGetHere branch in the catch returns, since every other path
        ' either returns or retries.
        ShouldntGetHere()
        Return Nothing
    End Function

End Module
