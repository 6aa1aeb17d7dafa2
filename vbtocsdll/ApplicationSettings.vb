Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.Globalization

''' <summary>
''' The program's options. Each stored value is kept in an XML file of its own (settings load
''' before the database opens), one Setting element per value, keyed by its SettingsField number.
''' A field whose name is a SettingsField name is stored under that number; the declared
''' initializers are the defaults. ExportSettings and ImportSettings use the same format.
''' </summary>
Public Module ApplicationSettings

    ''' <summary>
    ''' Imported as a namespace by the output-formatting code; the formatting options themselves
    ''' are members of ApplicationSettings.
    ''' </summary>
    Public NotInheritable Class ConversionOutputSettings
    End Class

#Region "Source conversion"
    Public DevEnvPath As String = ""
    Public ConvertIsNothing As Boolean = True
    Public ConvertChrFunction As Boolean = True
    Public ConvertLenFunction As Boolean = True
    Public ConvertUCaseFunction As Boolean = True
    Public ConvertLCaseFunction As Boolean = True
    Public ConvertLeftFunction As Boolean = True
    Public ConvertRightFunction As Boolean = True
    Public ConvertRTrimFunction As Boolean = True
    Public ConvertLTrimFunction As Boolean = True
    Public ConvertTrimFunction As Boolean = True
    Public ConvertMidFunction As Boolean = True
    Public ConvertReplaceFunction As Boolean = True
    Public ConvertSplitFunction As Boolean = True
    Public ConvertJoinFunction As Boolean = True
    Public ConvertMsgBoxFunction As Boolean = True
    Public PromptIfAlreadyConverted As Boolean = True
    Public AfterConvertingAction As AfterConvertingActionType = AfterConvertingActionType.Pause_to_review_conversion_statistics
    Public ConvertUBoundFunction As Boolean = True
    Public ConvertLBoundFunction As Boolean = True
    Public ConvertIIFFunction As Boolean = True
    Public WithPropertyTempVar As Boolean = True
    Public WithMethodTempVar As Boolean = True
    Public WithVariableTempVar As Boolean = False
    Public WithUnknownTempVar As Boolean = True
    Public ConvertToPlusPlus As Boolean = True
    Public ConvertToMinusMinus As Boolean = True
#End Region

#Region "Licensing"
    Public Registered As Boolean = False
    Public Registered_310 As Boolean = False
    Public Name As String = ""
    Public OrganizationName As String = ""
    Public EmailAddress As String = ""
    Public RegistrationCode As String = ""
    Public LastUsageReported As Date = Date.MinValue
    Public RegistrationCodeStyle As String = ""
    Public RegistrationCodeType As String = ""
    Public RegistrationCodeDate As Date = Date.MinValue
    Public IsExpiredSubscription As Boolean = False
    Public SubscriptionLastCheckedDate As Date = Date.MinValue
#End Region

#Region "Advanced conversion"
    Public CreateTempVarForRef As Boolean = True
    Public CommentOutDeadCode As Boolean = True
    Public CumulativeVBLines As Long = 0
    Public ChangeByRefToByVal As Boolean = False
    Public PutNonStaticInitializersIntoConstructors As Boolean = True
    Public VBCrLfConversion As VBCrLfConversionType = VBCrLfConversionType.Backslash_rn
    Public SupressMissingXmlComments As Boolean = True
    Public FileErrorAction As FileErrorActionType = FileErrorActionType.Always_Prompt
    Public CumulativeCSLines As Long = 0
    Public ConvertInStrFunction As Boolean = True
    Public PromptIfVisualStudioNotFound As Boolean = True
    Public NbrParallelProcesses As Integer = 2
    Public UseDynamicKeyword As Boolean = False
    Public HonorVBLineContinuations As Boolean = False
    Public UseOriginalConvertedLineIfError As Boolean = True
    Public ExcludeAssemblyTesting As Boolean = False
    Public ConvertFormatCurrencyFunction As Boolean = True
    Public ReferenceEquals As Boolean = True
    Public UseRoslyn As Boolean = False
    Public ConvertToShortCircuitBoolean As Boolean = True
    Public CompileMethod As CompileMethodType = CompileMethodType.Net_Framework
    Public UseTermCache As Boolean = True
    Public UseIrtCache As Boolean = True
#End Region

#Region "C# formatting"
    Public IndentCaseContents As Boolean = True
    Public IndentOpeningClosingBraces As Boolean = False
    Public IndentLabels As IndentLabelsType = IndentLabelsType.One_Less_Than_Current
    Public BracesInControlBlocks As BracesInControlBlocksType = BracesInControlBlocksType.Always
    Public OpeningBraceOnNewLineForTypes As Boolean = True
    Public OpeningBraceOnNewLineForMethods As Boolean = True
    Public OpeningBraceOnNewLineForControlBlocks As Boolean = True
    Public ElseOnNewLine As Boolean = True
    Public CatchOnNewLine As Boolean = True
    Public FinallyOnNewLine As Boolean = True
    Public CodeLayout As CodeLayoutType = CodeLayoutType.VBOnLeft
    Public MinProblemSeverity As MinProblemSeverityType = MinProblemSeverityType.Low
    Public MinNoteSeverity As MinNoteSeverityType = MinNoteSeverityType.Low
    Public WarnConvertingHighSeverityProblems As Boolean = True
    Public WarnOpenCSharpProjectWithErrors As Boolean = True
    Public AfterCheckingForProblemsAction As AfterCheckingActionType = AfterCheckingActionType.Prompt_For_Review
    Public ProjectAlreadyConvertedAction As ProjectAlreadyConvertedActionType = ProjectAlreadyConvertedActionType.Prompt_how_to_proceed
    Public IndentationChar As IndentationCharType = IndentationCharType.Spaces
    Public IndentationLength As Integer = 4
    Public IndentBlockContents As Boolean = True
    Public IndentCaseLabels As Boolean = True
#End Region

#Region "Database, folders, scripts, build, diagnostics"
    ''' <summary>
    ''' Folder of the database file, ending in a separator; empty means the program's data folder.
    ''' </summary>
    Public DatabaseLocation As String = ""
    Public ClientPathToExecutables As String = ""
    Public ClientCopyExecutablesIfChanged As Boolean = False
    Public IsSqlServer As Boolean = False
    Public IsSqlServerLocal As Boolean = True

    ''' <summary>
    ''' Target folder template; {ProjectFolder} stands for the folder of the VB project.
    ''' </summary>
    Public DefaultTargetFolder As String = "{ProjectFolder}_CSharp"
    Public ShowProjectConversionOptionsScreen As Boolean = True
    Public ConvertLinkedFilesToNonLinked As Boolean = False
    ''' <summary>
    ''' Target folder template for linked files; {LinkedFileFolder} stands for the linked file's
    ''' folder.
    ''' </summary>
    Public LinkedFileTargetFolder As String = "{LinkedFileFolder}_CSharp"

    Public ScriptIsAspNet As Boolean = False
    Public ScriptVersion As String = ""
    ''' <summary>
    ''' The user's find-and-replace rules, StringReplacement items in the order they are applied.
    ''' </summary>
    Public StringReplacements As New ArrayList

    Public AlwaysInitializeVariables As Boolean = False
    Public DetectUnitializedVariables As Boolean = True
    Public RespondToCS0165 As Boolean = True
    Public FixCompilerErrors As Boolean = True
    Public CompilerPasses As Integer = 3

    ''' <summary>
    ''' A FileEncodingType name, stored under SettingsField.FileEncoding.
    ''' </summary>
    Public FileEncodingString As String = "Default"
    Public DetectBom As Boolean = True
    Public LogDiagnostics As Boolean = False
    Public DiagnosticsBaseFileName As String = ""
#End Region

#Region "Computed values and option lists"

    Public ReadOnly Property HasVBStringReplacements As Boolean
        Get
            For Each sr As StringReplacement In StringReplacements
                If sr.IsActive AndAlso sr.IsVBReplacement() Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property HasCSharpStringReplacements As Boolean
        Get
            For Each sr As StringReplacement In StringReplacements
                If sr.IsActive AndAlso sr.IsCSharpReplacement() Then Return True
            Next
            Return False
        End Get
    End Property

    ' The ...String properties show an enum value as its member name with spaces for
    ' underscores, the text of the option lists. Text that names no member leaves the value as
    ' it was.

    Public ReadOnly Property CompileMethodStrings As String()
        Get
            Return EnumTexts(GetType(CompileMethodType))
        End Get
    End Property
    Public Property CompileMethodString As String
        Get
            Return EnumText(CompileMethod)
        End Get
        Set(value As String)
            CompileMethod = EnumFromText(GetType(CompileMethodType), value, CompileMethod)
        End Set
    End Property

    ' FileErrorActionType gives Always_Prompt other names too, so its texts are spelled out.
    Public ReadOnly Property FileErrorActionStrings As String()
        Get
            Return New String() {"Always Prompt", "Always Ignore"}
        End Get
    End Property
    Public Property FileErrorActionString As String
        Get
            If FileErrorAction = FileErrorActionType.Always_Ignore Then Return "Always Ignore"
            Return "Always Prompt"
        End Get
        Set(value As String)
            FileErrorAction = EnumFromText(GetType(FileErrorActionType), value, FileErrorAction)
        End Set
    End Property

    Public ReadOnly Property MinProblemSeverityStrings As String()
        Get
            Return EnumTexts(GetType(MinProblemSeverityType))
        End Get
    End Property
    Public Property MinProblemSeverityString As String
        Get
            Return EnumText(MinProblemSeverity)
        End Get
        Set(value As String)
            MinProblemSeverity = EnumFromText(GetType(MinProblemSeverityType), value, MinProblemSeverity)
        End Set
    End Property

    Public ReadOnly Property MinNoteSeverityStrings As String()
        Get
            Return EnumTexts(GetType(MinNoteSeverityType))
        End Get
    End Property
    Public Property MinNoteSeverityString As String
        Get
            Return EnumText(MinNoteSeverity)
        End Get
        Set(value As String)
            MinNoteSeverity = EnumFromText(GetType(MinNoteSeverityType), value, MinNoteSeverity)
        End Set
    End Property

    Public ReadOnly Property VbCrLfConversionStrings As String()
        Get
            Return EnumTexts(GetType(VBCrLfConversionType))
        End Get
    End Property
    Public Property VBCrLfConversionString As String
        Get
            Return EnumText(VBCrLfConversion)
        End Get
        Set(value As String)
            VBCrLfConversion = EnumFromText(GetType(VBCrLfConversionType), value, VBCrLfConversion)
        End Set
    End Property

    Public ReadOnly Property ProjectAlreadyConvertedActionStrings As String()
        Get
            Return EnumTexts(GetType(ProjectAlreadyConvertedActionType))
        End Get
    End Property
    Public Property ProjectAlreadyConvertedActionString As String
        Get
            Return EnumText(ProjectAlreadyConvertedAction)
        End Get
        Set(value As String)
            ProjectAlreadyConvertedAction = EnumFromText(GetType(ProjectAlreadyConvertedActionType), value, ProjectAlreadyConvertedAction)
        End Set
    End Property

    Public ReadOnly Property AfterConvertingActionStrings As String()
        Get
            Return EnumTexts(GetType(AfterConvertingActionType))
        End Get
    End Property
    Public Property AfterConvertingActionString As String
        Get
            Return EnumText(AfterConvertingAction)
        End Get
        Set(value As String)
            AfterConvertingAction = EnumFromText(GetType(AfterConvertingActionType), value, AfterConvertingAction)
        End Set
    End Property

    Public ReadOnly Property AfterCheckingActionStrings As String()
        Get
            Return EnumTexts(GetType(AfterCheckingActionType))
        End Get
    End Property
    Public Property AfterCheckingForProblemsActionString As String
        Get
            Return EnumText(AfterCheckingForProblemsAction)
        End Get
        Set(value As String)
            AfterCheckingForProblemsAction = EnumFromText(GetType(AfterCheckingActionType), value, AfterCheckingForProblemsAction)
        End Set
    End Property

    Private Function EnumText(value As Object) As String
        Return [Enum].GetName(value.GetType, value).Replace("_", " ")
    End Function

    Private Function EnumTexts(enumType As Type) As String()
        Dim names() As String = [Enum].GetNames(enumType)
        For i As Integer = 0 To names.Length - 1
            names(i) = names(i).Replace("_", " ")
        Next
        Return names
    End Function

    Private Function EnumFromText(enumType As Type, text As String, current As Object) As Object
        If text Is Nothing Then Return current
        For Each n As String In [Enum].GetNames(enumType)
            If String.Equals(n.Replace("_", " "), text.Trim, StringComparison.OrdinalIgnoreCase) Then
                Return [Enum].Parse(enumType, n)
            End If
        Next
        Return current
    End Function

#End Region

#Region "Storage"

    ''' <summary>
    ''' The settings file; empty means Settings.xml in the program's data folder.
    ''' </summary>
    Public SettingsFileName As String = ""

    ''' <summary>
    ''' Licence values are neither exported, imported nor restored to defaults.
    ''' </summary>
    Private ReadOnly LicenceFields() As SettingsField = {
        SettingsField.Registered, SettingsField.Registered_310, SettingsField.Name,
        SettingsField.OrganizationName, SettingsField.EmailAddress, SettingsField.RegistrationCode,
        SettingsField.LastUsageReported, SettingsField.RegistrationCodeStyle,
        SettingsField.RegistrationCodeType, SettingsField.RegistrationCodeDate,
        SettingsField.IsExpiredSubscription, SettingsField.SubscriptionLastCheckedDate}

    ''' <summary>
    ''' Restoring the defaults of the conversion options keeps these as they are too: where the
    ''' database is, the usage counters and the paths found on this machine.
    ''' </summary>
    Private ReadOnly KeptOnRestore() As SettingsField = {
        SettingsField.DatabaseLocation, SettingsField.IsSqlServer, SettingsField.IsSqlServerLocal,
        SettingsField.CumulativeVBLines, SettingsField.CumulativeCSLines, SettingsField.DevEnvPath,
        SettingsField.ClientPathToExecutable, SettingsField.DiagnosticsBaseFileName}

    ''' <summary>
    ''' The values as last read from or written to the settings file, by SettingsField number.
    ''' </summary>
    Private m_Stored As New Dictionary(Of Integer, String)

    Private ReadOnly m_Lock As New Object

    Private Function StoreFileName() As String
        If SettingsFileName <> "" Then Return SettingsFileName
        Return CommonApplicationDataPath() & "Settings.xml"
    End Function

    ''' <summary>
    ''' The module field that holds a SettingsField, or Nothing for a field nothing here keeps.
    ''' </summary>
    Private Function SettingMember(field As SettingsField) As FieldInfo
        Dim memberName As String
        Select Case field
            Case SettingsField.ClientPathToExecutable
                memberName = "ClientPathToExecutables"
            Case SettingsField.FileEncoding
                memberName = "FileEncodingString"
            Case Else
                memberName = [Enum].GetName(GetType(SettingsField), field)
        End Select
        If memberName Is Nothing Then Return Nothing
        Return MethodBase.GetCurrentMethod().DeclaringType.GetField(memberName, BindingFlags.Public Or BindingFlags.Static)
    End Function

    Private Function AllFields() As SettingsField()
        Return CType([Enum].GetValues(GetType(SettingsField)), SettingsField())
    End Function

    Private Function ToStoreString(value As Object) As String
        If value Is Nothing Then Return ""
        If TypeOf value Is Boolean Then Return If(CBool(value), "True", "False")
        If TypeOf value Is Date Then Return CDate(value).ToString("o", CultureInfo.InvariantCulture)
        If TypeOf value Is [Enum] Then Return Convert.ToInt32(value).ToString(CultureInfo.InvariantCulture)
        If TypeOf value Is ArrayList Then
            Dim lines As New List(Of String)
            For Each item As Object In CType(value, ArrayList)
                lines.Add(item.ToString)
            Next
            Return String.Join(vbLf, lines)
        End If
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    Private Function FromStoreString(targetType As Type, text As String) As Object
        If targetType Is GetType(String) Then Return text
        If targetType Is GetType(Boolean) Then
            Return text = "True" OrElse text = "-1" OrElse text = "1" OrElse String.Equals(text, "true", StringComparison.OrdinalIgnoreCase)
        End If
        If targetType Is GetType(Date) Then
            Return Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
        End If
        If targetType.IsEnum Then Return [Enum].ToObject(targetType, Integer.Parse(text, CultureInfo.InvariantCulture))
        If targetType Is GetType(ArrayList) Then
            Dim list As New ArrayList
            For Each line As String In Split(text, vbLf)
                If line.TrimEnd(vbCr) <> "" Then list.Add(New StringReplacement(line.TrimEnd(vbCr)))
            Next
            Return list
        End If
        Return Convert.ChangeType(text, targetType, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Sets a module field from its stored text; text that does not read as the field's type
    ''' leaves the field as it was.
    ''' </summary>
    Private Sub SetMember(member As FieldInfo, text As String)
        Try
            member.SetValue(Nothing, FromStoreString(member.FieldType, text))
        Catch ex As FormatException
        Catch ex As OverflowException
        End Try
    End Sub

    Private Function ReadStore(fileName As String) As Dictionary(Of Integer, String)
        Dim values As New Dictionary(Of Integer, String)
        If Not File.Exists(fileName) Then Return values
        Dim doc As New XmlDocument
        Dim tries As Integer = 0
        Do
            Try
                doc.Load(fileName)
                Exit Do
            Catch ex As IOException
                ' Another process may be writing the file.
                tries += 1
                If tries >= 20 Then Throw
                Threading.Thread.Sleep(50)
            End Try
        Loop
        For Each node As XmlNode In doc.SelectNodes("/Settings/Setting")
            Dim id As Integer
            If node.Attributes("Id") IsNot Nothing AndAlso Integer.TryParse(node.Attributes("Id").Value, id) Then
                values(id) = node.InnerText
            End If
        Next
        Return values
    End Function

    Private Sub WriteStore(fileName As String, values As Dictionary(Of Integer, String))
        CreateDirectoryIfNeeded(fileName)
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        Dim root As XmlElement = doc.CreateElement("Settings")
        doc.AppendChild(root)
        Dim ids As New List(Of Integer)(values.Keys)
        ids.Sort()
        For Each id As Integer In ids
            Dim e As XmlElement = doc.CreateElement("Setting")
            e.SetAttribute("Id", id.ToString(CultureInfo.InvariantCulture))
            If [Enum].IsDefined(GetType(SettingsField), id) Then
                e.SetAttribute("Name", [Enum].GetName(GetType(SettingsField), id))
            End If
            e.InnerText = values(id)
            root.AppendChild(e)
        Next
        ' Written beside the file first, so a reader in another process never sees half a file.
        Dim tempName As String = fileName & "." & Process.GetCurrentProcess.Id.ToString & ".tmp"
        doc.Save(tempName)
        Dim tries As Integer = 0
        Do
            Try
                File.Copy(tempName, fileName, True)
                Exit Do
            Catch ex As IOException
                tries += 1
                If tries >= 20 Then Throw
                Threading.Thread.Sleep(50)
            End Try
        Loop
        File.Delete(tempName)
    End Sub

    ''' <summary>
    ''' Loads the stored settings; a value never stored keeps its default. Sets the trial flag from
    ''' the registration.
    ''' </summary>
    Public Sub InitializeSettings()
        SyncLock m_Lock
            m_Stored = ReadStore(StoreFileName())
            For Each field As SettingsField In AllFields()
                Dim member As FieldInfo = SettingMember(field)
                If member IsNot Nothing AndAlso m_Stored.ContainsKey(field) Then
                    SetMember(member, m_Stored(field))
                End If
            Next
            ModCommon.IsTrialVersion = Not Registered
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes every setting to the settings file. Values stored under numbers nothing here keeps
    ''' are written back unchanged.
    ''' </summary>
    Public Sub SaveSettings()
        SyncLock m_Lock
            For Each field As SettingsField In AllFields()
                Dim member As FieldInfo = SettingMember(field)
                If member IsNot Nothing Then
                    m_Stored(field) = ToStoreString(member.GetValue(Nothing))
                End If
            Next
            WriteStore(StoreFileName(), m_Stored)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stores one value at once, without writing the others.
    ''' </summary>
    Public Sub SaveAppSetting(field As SettingsField, value As Object)
        SyncLock m_Lock
            Dim values As Dictionary(Of Integer, String) = ReadStore(StoreFileName())
            values(field) = ToStoreString(value)
            m_Stored(field) = values(field)
            WriteStore(StoreFileName(), values)
            Dim member As FieldInfo = SettingMember(field)
            If member IsNot Nothing Then SetMember(member, values(field))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads one Boolean from the settings file into value, or defaultValue when it was never
    ''' stored.
    ''' </summary>
    Public Sub InitializeBooleanSetting(field As SettingsField, defaultValue As Boolean, ByRef value As Boolean)
        SyncLock m_Lock
            Dim values As Dictionary(Of Integer, String) = ReadStore(StoreFileName())
            If values.ContainsKey(field) Then
                value = CBool(FromStoreString(GetType(Boolean), values(field)))
            Else
                value = defaultValue
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads FileErrorAction again from the settings file, where another process may have
    ''' changed it.
    ''' </summary>
    Public Sub ReadFileErrorAction()
        SyncLock m_Lock
            Dim values As Dictionary(Of Integer, String) = ReadStore(StoreFileName())
            If values.ContainsKey(SettingsField.FileErrorAction) Then
                SetMember(SettingMember(SettingsField.FileErrorAction), values(SettingsField.FileErrorAction))
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes the options, without the licence values, to fileName in the settings file format.
    ''' </summary>
    Public Sub ExportSettings(fileName As String)
        Dim values As New Dictionary(Of Integer, String)
        For Each field As SettingsField In AllFields()
            Dim member As FieldInfo = SettingMember(field)
            If member IsNot Nothing AndAlso Array.IndexOf(LicenceFields, field) < 0 Then
                values(field) = ToStoreString(member.GetValue(Nothing))
            End If
        Next
        WriteStore(fileName, values)
    End Sub

    ''' <summary>
    ''' Takes the options in fileName (licence values in it are ignored) and saves them.
    ''' </summary>
    Public Sub ImportSettings(fileName As String)
        Dim values As Dictionary(Of Integer, String) = ReadStore(fileName)
        For Each field As SettingsField In AllFields()
            Dim member As FieldInfo = SettingMember(field)
            If member IsNot Nothing AndAlso values.ContainsKey(field) AndAlso Array.IndexOf(LicenceFields, field) < 0 Then
                SetMember(member, values(field))
            End If
        Next
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Puts the conversion options back to their defaults and saves them.
    ''' </summary>
    Public Sub RestoreDefaults()
        For Each field As SettingsField In AllFields()
            Dim member As FieldInfo = SettingMember(field)
            If member IsNot Nothing AndAlso Array.IndexOf(LicenceFields, field) < 0 AndAlso
                    Array.IndexOf(KeptOnRestore, field) < 0 AndAlso m_Defaults.ContainsKey(field) Then
                SetMember(member, m_Defaults(field))
            End If
        Next
        SaveSettings()
    End Sub

    Private Function CaptureDefaults() As Dictionary(Of Integer, String)
        Dim values As New Dictionary(Of Integer, String)
        For Each field As SettingsField In AllFields()
            Dim member As FieldInfo = SettingMember(field)
            If member IsNot Nothing Then values(field) = ToStoreString(member.GetValue(Nothing))
        Next
        Return values
    End Function

    ''' <summary>
    ''' The declared values of the settings. Declared last, so every field above is initialized
    ''' when this is taken.
    ''' </summary>
    Private ReadOnly m_Defaults As Dictionary(Of Integer, String) = CaptureDefaults()

#End Region

End Module
