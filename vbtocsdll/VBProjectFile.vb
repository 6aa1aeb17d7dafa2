' Loads a Visual Basic project file and holds project-wide state for conversion: settings,
' imports, assembly references, file tables and indexes shared across the project's source files.
' ReadFile parses the project XML. It takes one branch for the older layout, where settings sit in
' a Settings node and values in attributes, and another for the newer layout, where values sit in
' child elements. Most collections are created empty on first Get, so callers never receive
' Nothing from them. Several read-only properties walk VbFiles.Values and merge each file's lines
' into a fresh collection. Both constructors set the shared CurrentProject to this instance, which
' ReadFile itself consults for its version checks.
Option Strict On
Option Explicit On
Imports System.Xml
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Reflection
Imports System.Linq


Partial Public Class VBProjectFile
    Inherits VBFileObject

    ''' <summary>
    ''' Keyed table of the project's source files; every aggregating member below treats each value
    ''' as a VBFile, so the values must be of that type.
    ''' </summary>
    Private m_VbFiles As Hashtable
    Private m_WebFiles As Hashtable
    Private m_NonVbFiles As Hashtable
    Private m_XamlFiles As ArrayList
    Public XamlFileIds As New ArrayList

    Private m_Namespaces As NamespaceIndexedCollection
    Public RootNamespace As String
    Private m_ImportDefinitions As Hashtable
    Private m_References As AssemblyReferenceCollection
    Private m_AllImportedNamespaces As ImportedNamespaceIndexedCollection
    Private m_Identifiers As FullyQualifiedIdentifierIndexedCollection
    Public OutputType As String
    Private m_IdentifierReferenceTokens As IdentifierReferenceTokenCollection
    Private m_TypeNameTokens As TypeNameTokenCollection
    Public PctDoneComputer As ProjectPctDoneComputer
    Private m_CompilerErrors As CompilerErrorCollection
    Private m_SolutionFile As SolutionFile
    Public AssemblyName As String
    Private m_ProjectConfigs As ArrayList
    Public IsCompactFramework As Boolean
    Public OptionStrict As Boolean
    Public OptionExplicit As Boolean
    Public OptionInfer As Boolean
    Public OptionCompare As String
    Private m_AllIdentifiers As IdentifierIndexedCollection
    Public ProjectGuid As String
    Public Compiler As TargetLanguageCompiler
    'loaded at database load
    Public Id As Integer
    ''' <summary>
    ''' Starts False and is not set anywhere in this class.
    ''' </summary>
    Public IsParsed As Boolean = False '14.2b

    Private m_ParseTime As TimeSpan

    Public IsProjectFileValid As Boolean
    Private m_ProductVersion As String
    ''' <summary>
    ''' Groups ClassNameToken objects by the fully qualified name of the logical line they sit on;
    ''' each value is a TokenCollection.
    ''' </summary>
    Private _classNameTokens As New Hashtable
    Public ElapsedTime As Double 'added 6/13/21
    Public StartupObject As String  'VS2003
    Public ShouldCreateMain As Boolean
    Public MainCreated As Boolean
    Public CompactFrameworkPlatformName As String
    Public DoneWithPreConversionSteps As Boolean

    Public LocalVariableDeclarationLines As New LogicalLineCollection

    Public ReferencesToExclude As New ArrayList 'added 11/10/05
    Public MultiProjectConversion As Boolean = False
    'added 6/24/20
    Private m_AllModuleLines As LogicalLineCollection = Nothing
    Public ProjectTypeGuids As New List(Of ProjectTypeGuid)
    Public UsesInternalXmlHelper As Boolean
    Public ExtensionMethods As New IdentifierIndexedCollection 'added 3/19/22
    Public ExternalExtensionMethods As New Dictionary(Of String, Dictionary(Of String, List(Of MethodInfo)))  'added 5/9/22
    Public ExternalExtensionAssemblies As New Dictionary(Of String, Integer)  'added 5/9/22
    Private ThreadSafeObjectProviderUsed As Boolean
    Private ToolsVersion As String
    Public TargetDirectory As String
    Public OverrideTargetFolder As Boolean
    ''' <summary>
    ''' Receives the raw project text from ReadFileToLines and is then kept upper-cased.
    ''' </summary>
    Private FileContents As String = ""
    Public CrossReferenceFileThread As System.Threading.Thread
    Public MyType As String
    Public TargetFrameworkVersion As String
    Public TargetFramework As String
    Public AssemblyKeyFileLine As AttributeLine
    Public OutputPath As String
    Public VisualStudioVersion As VisualStudioVersionEnum
    Private _lastStatusTime As DateTime = Now
    Private _ExportConversionResultsThread As System.Threading.Thread

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Opens a project by file name. The base object is built without loading contents, then the
    ''' database is synced before this instance becomes CurrentProject and its Visual Studio version
    ''' is set.
    ''' </summary>
    Public Sub New(ByVal fileName As String, Optional loadKeywordCache As Boolean = True)
        MyBase.New(fileName, loadKeywordCache, False) 'false->don't load file contents (unlike other file objects)
        SyncDatabase()
        CurrentProject = Me
        SetVisualStudioVersion()
    End Sub

    ''' <summary>
    ''' Opens a project already stored in the database. CurrentProject is assigned first, and
    ''' FileName and the Visual Studio version are set before ReadFile runs, because ReadFile checks
    ''' CurrentProject.IsVS2003 and IsVS2005OrGreater. SyncFiles runs only after the project XML has
    ''' been read.
    ''' </summary>
    Public Sub New(ByVal projectId As Integer, Optional loadKeywordCache As Boolean = True)
        CurrentProject = Me
        Id = projectId
        FileName = ModDatabase.GetProjectName(projectId).Trim
        SetVisualStudioVersion()
        Me.LoadKeywordCache = loadKeywordCache
        ReadFile()
        SyncFiles()
    End Sub

    Public Overrides Property FileName() As String
        Get
            Return MyBase.FileName
        End Get
        Set(ByVal Value As String)
            MyBase.FileName = Value
        End Set
    End Property

    Public Function FileNameWithoutDirectory() As String
        Return MyBase.FileNameWithoutDirectory
    End Function

    ''' <summary>
    ''' Files the token under its class's fully qualified name and creates the bucket on the first
    ''' token for that class. Any exception goes to HandleException, and the token is then left
    ''' unrecorded.
    ''' </summary>
    Public Sub AddClassNameToken(ByVal t As ClassNameToken)
        Try
            Dim classname As String = t.LogicalLine().FullyQualifiedName
            If Not _classNameTokens.ContainsKey(classname) Then
                _classNameTokens.Add(t.LogicalLine().FullyQualifiedName, New TokenCollection)
            End If
            CType(_classNameTokens.Item(classname), TokenCollection).Add(t)
        Catch ex As Exception
            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored bucket itself, so anything a caller adds to the result lands in the
    ''' index. An unknown class yields a new empty collection that is not stored.
    ''' </summary>
    Public Function ClassNameTokensMatching(ByVal t As ClassNameToken) As TokenCollection
        Dim classname As String

        Try
            classname = t.LogicalLine().FullyQualifiedName
            If Not _classNameTokens.ContainsKey(classname) Then
                Return New TokenCollection
            End If
            Return CType(_classNameTokens.Item(classname), TokenCollection)

        Catch ex As Exception
            HandleException(ex)
            Return New TokenCollection
        End Try
    End Function

    ''' <summary>
    ''' Builds the key by prefixing RootNamespace. For example, root "App" and class "Form1" look up
    ''' "App.Form1"; a name passed with the root already on it becomes "App.App.Form1" and finds
    ''' nothing.
    ''' </summary>
    Public Function ClassNameTokensMatching(ByVal className As String) As TokenCollection
        Dim fullclassname As String
        Try
            fullclassname = RootNamespace & "." & className
            If Not _classNameTokens.ContainsKey(fullclassname) Then
                Return New TokenCollection
            End If
            Return CType(_classNameTokens.Item(fullclassname), TokenCollection)

        Catch ex As Exception
            HandleException(ex)
            Return New TokenCollection
        End Try
    End Function

    ''' <summary>
    ''' Picks the first configuration whose name upper-cases to DEBUG, so "Debug" and "debug" both
    ''' match. Returns Nothing when there is none, and callers must allow for that.
    ''' </summary>
    Public Function DebugDefineConstants() As Hashtable
        For Each pc As ProjectConfig In ProjectConfigs
            If pc.Name.ToUpper = "DEBUG" Then
                Return pc.DefineConstants
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Built once by concatenating each file's module lines, then cached. Files added later are not
    ''' reflected until the setter replaces the value or resets it to Nothing.
    ''' </summary>
    Public Property AllModuleLines() As LogicalLineCollection
        'Added 6/24/20 to replace mModuleLines which is a property of each file
        Get
            If m_AllModuleLines Is Nothing Then
                m_AllModuleLines = New LogicalLineCollection
                For Each f As VBFile In VbFiles.Values
                    m_AllModuleLines.Add(f.AllModuleLines)
                Next
            End If
            Return m_AllModuleLines
        End Get
        Set(ByVal Value As LogicalLineCollection)
            'Added 6/24/20 for Extension Methods
            m_AllModuleLines = Value
        End Set
    End Property

    Public Property AllIdentifiers() As IdentifierIndexedCollection
        Get
            If m_AllIdentifiers Is Nothing Then m_AllIdentifiers = New IdentifierIndexedCollection
            Return m_AllIdentifiers
        End Get
        Set(ByVal Value As IdentifierIndexedCollection)
            m_AllIdentifiers = Value
        End Set
    End Property

    Public Event ConversionEvent As ConversionEventEventHandler

    ''' <summary>
    ''' For VBScript projects the event is never raised, so handlers see nothing from those
    ''' conversions.
    ''' </summary>
    Public Sub RaiseConversionEvent(ByVal eventType As ConversionEventType, Optional ByVal obj1 As Object = Nothing, Optional ByVal obj2 As Object = Nothing, Optional ByVal msg As String = "")
        If Not IsVBScriptProject() Then
            RaiseEvent ConversionEvent(eventType, obj1, obj2, msg)
        End If
    End Sub

    Public Property ProjectConfigs() As ArrayList
        Get
            If m_ProjectConfigs Is Nothing Then m_ProjectConfigs = New ArrayList
            Return m_ProjectConfigs
        End Get
        Set(ByVal Value As ArrayList)
            m_ProjectConfigs = Value
        End Set
    End Property


    ''' <summary>
    ''' Looks for a solution file in the project directory on first use. If none is found the field
    ''' stays Nothing, and the search is repeated on every Get.
    ''' </summary>
    Public Property SolutionFile() As SolutionFile
        Get
            'if not read yet
            If m_SolutionFile Is Nothing Then
                'set the property value if a solution file exists
                Dim name As String = FindSolutionFileName(Directory)
                If name <> "" Then m_SolutionFile = New SolutionFile(name)
            End If
            Return m_SolutionFile
        End Get
        Set(ByVal Value As SolutionFile)
            m_SolutionFile = Value
        End Set
    End Property

    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If m_CompilerErrors Is Nothing Then m_CompilerErrors = New CompilerErrorCollection
            Return m_CompilerErrors
        End Get
        Set(ByVal Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' Sums the ContentsCount of every source file's physical lines; an empty VbFiles gives 0.
    ''' </summary>
    Public Function NbrPhysicalLines() As Integer
        Dim n As Integer = 0
        For Each vbf As VBFile In VbFiles.Values
            n += vbf.PhysicalLines.ContentsCount
        Next
        Return n
    End Function


    Public Property AllImportedNamespaces() As ImportedNamespaceIndexedCollection
        Get
            If m_AllImportedNamespaces Is Nothing Then m_AllImportedNamespaces = New ImportedNamespaceIndexedCollection
            Return m_AllImportedNamespaces
        End Get
        Set(ByVal Value As ImportedNamespaceIndexedCollection)
            m_AllImportedNamespaces = Value
        End Set
    End Property

    Public Property Identifiers() As FullyQualifiedIdentifierIndexedCollection
        Get
            If m_Identifiers Is Nothing Then m_Identifiers = New FullyQualifiedIdentifierIndexedCollection
            Return m_Identifiers
        End Get
        Set(ByVal Value As FullyQualifiedIdentifierIndexedCollection)
            m_Identifiers = Value
        End Set
    End Property

    Public Property References() As AssemblyReferenceCollection
        Get
            If m_References Is Nothing Then
                 m_References = New AssemblyReferenceCollection
            End If
            Return m_References
        End Get
        Set(ByVal Value As AssemblyReferenceCollection)
            m_References = Value
        End Set
    End Property

    Public Property VbFiles() As Hashtable
        Get
            If m_VbFiles Is Nothing Then m_VbFiles = New Hashtable
            Return m_VbFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_VbFiles = Value
        End Set
    End Property

    Public Property WebFiles() As Hashtable
        Get
            If m_WebFiles Is Nothing Then m_WebFiles = New Hashtable
            Return m_WebFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_WebFiles = Value
        End Set
    End Property

    Public Property NonVbFiles() As Hashtable
        Get
            If m_NonVbFiles Is Nothing Then m_NonVbFiles = New Hashtable
            Return m_NonVbFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_NonVbFiles = Value
        End Set
    End Property

    Public Property XamlFiles() As ArrayList
        Get
            If m_XamlFiles Is Nothing Then m_XamlFiles = New ArrayList
            Return m_XamlFiles
        End Get
        Set(ByVal Value As ArrayList)
            m_XamlFiles = Value
        End Set
    End Property

    Public Property ImportDefinitions() As Hashtable
        Get
            If m_ImportDefinitions Is Nothing Then
                m_ImportDefinitions = New Hashtable
            End If
            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As Hashtable)
            m_ImportDefinitions = Value
        End Set
    End Property

    Public Property Namespaces() As NamespaceIndexedCollection
        Get
            If m_Namespaces Is Nothing Then
                m_Namespaces = New NamespaceIndexedCollection
            End If
            Return m_Namespaces
        End Get
        Set(ByVal Value As NamespaceIndexedCollection)
            m_Namespaces = Value
        End Set
    End Property

    ''' <summary>
    ''' If a file throws partway through, the exception is reported and the sum of the files counted
    ''' so far is returned.
    ''' </summary>
    Public ReadOnly Property TotalLines As Integer
        Get
            Dim f As VBFile
            Dim n As Integer
            n = 0
            Try
                For Each f In VbFiles.Values
                    n += f.LinesCount()
                Next f
                Return n
            Catch ex As Exception
                HandleException(Me, ex)
                Return n
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Unlike AllModuleLines, nothing is cached: each Get rebuilds the merged collection from every
    ''' file. An error returns whatever was gathered before it.
    ''' </summary>
    Public ReadOnly Property SubLines() As LogicalLineCollection
        Get
            Dim lines As New LogicalLineCollection
            Dim f As VBFile
            Try
                For Each f In VbFiles.Values
                    lines.Add(f.SubLines())
                Next
                Return lines
            Catch ex As Exception
                HandleException(Me, ex)
                Return lines
            End Try
        End Get
    End Property

    Public ReadOnly Property ClassLines() As LogicalLineCollection
        Get
            Dim coll As New LogicalLineCollection
            Dim vbf As VBFile
            Try
                For Each vbf In VbFiles.Values
                    coll.Add(vbf.ClassLines)
                Next
                Return coll
            Catch ex As Exception
                HandleException(Me, ex)
                Return coll
            End Try
        End Get
    End Property

    Public ReadOnly Property InterfaceLines() As LogicalLineCollection
        Get
            Dim coll As New LogicalLineCollection
            Dim vbf As VBFile
            Try
                For Each vbf In VbFiles.Values
                    coll.Add(vbf.InterfaceLines)
                Next
                Return coll
            Catch ex As Exception
                HandleException(Me, ex)
                Return coll
            End Try
        End Get
    End Property

    Public ReadOnly Property FunctionLines() As LogicalLineCollection
        Get
            Dim coll As New LogicalLineCollection
            Dim vbf As VBFile
            Try
                For Each vbf In VbFiles.Values
                    coll.Add(vbf.FunctionLines())
                Next
                Return coll
            Catch ex As Exception
                HandleException(Me, ex)
                Return coll
            End Try
        End Get
    End Property

    Public ReadOnly Property PropertyGetLines() As LogicalLineCollection
        Get
            Dim coll As New LogicalLineCollection
            Dim vbf As VBFile
            Try
                For Each vbf In VbFiles.Values
                    coll.Add(vbf.PropertyGetLines())
                Next
                Return coll
            Catch ex As Exception
                HandleException(Me, ex)
                Return coll
            End Try
        End Get
    End Property

    Public ReadOnly Property ConditionalConstantLines() As LogicalLineCollection
        Get
            Dim coll As New LogicalLineCollection
            Dim vbf As VBFile
            Try
                For Each vbf In VbFiles.Values
                    coll.Add(vbf.ConditionalConstantLines())
                Next
                Return coll
            Catch ex As Exception
                HandleException(Me, ex)
                Return coll
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Fills the project's settings, imports and references from the project XML. Both the text and
    ''' the XML are read from FileName. Errors are routed to HandleException rather than thrown,
    ''' leaving fields set up to that point.
    ''' </summary>
    Public Overrides Sub ReadFile(Optional returnContents As Boolean = False, Optional ByRef contents As String = "")
        Try
            Try
                ' Switches the working directory to the project folder so relative paths resolve
                ' from there; a failure here is ignored on purpose.
                System.IO.Directory.SetCurrentDirectory(Directory)
            Catch ex As Exception
            End Try


            ' Also passes FileContents ByRef so the whole text is captured alongside the lines.
            Me.m_Lines = ReadFileToLines(FileName, True, FileContents)
            ' Upper-cased once here so later namespace searches can match without regard to case.
            FileContents = FileContents.ToUpper() 'track this for namespace usage
            ' An empty file stops the read before IsProjectFileValid is set, so it keeps its
            ' earlier value.
            If m_Lines.Count = 0 Then Exit Sub
            Dim docmt As New XmlDocument
            ' The file is parsed again as XML. If parsing fails, the project is marked invalid and
            ' nothing further is read.
            Try
                docmt.Load(FileName)
                IsProjectFileValid = True
            Catch ex As Exception
                IsProjectFileValid = False
                Exit Sub
            End Try
            SetIsCompactFramework(docmt)
            UpdateProjectTargetProjectName()
            TargetFrameworkVersion = XmlNodeInnerText(docmt, "TargetFrameworkVersion")
            TargetFramework = XmlNodeInnerText(docmt, "TargetFramework")
            OutputPath = ReplaceBuildMacros(XmlNodeInnerText(docmt, "OutputPath"))
            ToolsVersion = XmlNodeAttributeValue(docmt, "Project", "ToolsVersion")
            MyType = XmlNodeInnerText(docmt, "MyType")
            Dim xn1 As XmlNode, xn2 As XmlNode
            ' The presence of a VisualBasic node marks the older layout, where the GUID and
            ' product version are attributes of that node; otherwise they are read as element
            ' text.
            xn1 = XmlNodeNamed(docmt, "VisualBasic")
            If Not xn1 Is Nothing Then
                ProjectGuid = XmlNodeAttributeValue(xn1, "ProjectGuid")
                m_ProductVersion = XmlNodeAttributeValue(xn1, "ProductVersion")
            Else  '13.18 this is the newer .NET style project file
                ProjectGuid = XmlNodeInnerText(docmt, "ProjectGuid")
                m_ProductVersion = XmlNodeInnerText(docmt, "ProductVersion")
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
                    ' Splits the semicolon-separated list, so "{A};{B}" adds two ProjectTypeGuid
                    ' entries.
                    Dim arParts() = XmlNodeInnerText(docmt, "ProjectTypeGuids").Split(";"c)
                    For Each p In arParts
                        If Not ProjectTypeGuids Is Nothing Then
                            ProjectTypeGuids.Add(New ProjectTypeGuid(p))
                        End If
                    Next
                End If
            End If
            ' A Settings node selects the VS2003 extraction path; without one, settings are read
            ' from the whole document.
            xn2 = XmlNodeNamed(docmt, "Settings")
            If Not xn2 Is Nothing Then  'VS2003 settings
                ExtractVS2003Settings(xn2)
            Else
                ExtractVS2005Settings(docmt)
            End If

            ' RootNamespace is registered as a namespace immediately after the settings
            ' extraction.
            Namespaces.Add(RootNamespace) ' add a root namespace
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2003() Then
                CompactFrameworkPlatformName = XmlNodeAttributeValue(docmt, "Platform", "Name")
            Else
                CompactFrameworkPlatformName = XmlNodeInnerText(docmt, "PlatformFamilyName")
            End If

            Dim xa1 As ArrayList
            ' Import elements keep the namespace in the Include attribute in the newer layout and
            ' in the Namespace attribute in VS2003.
            If IsNotVS2003() Then
                xa1 = XmlAttributesNamed(docmt, "Import", "Include")
            Else  'VS2003
                xa1 = XmlAttributesNamed(docmt, "Import", "Namespace")
            End If


            ' System is always present. Each imported namespace maps to itself, and a repeated
            ' import is stored only once here but is still passed to AllImportedNamespaces on
            ' every occurrence.
            If Not ImportDefinitions.Contains("System") Then ImportDefinitions.Add("System", "System")
            For Each v As String In xa1
                If Not ImportDefinitions.ContainsKey(v) Then
                    ImportDefinitions.Add(v, v)
                End If
                AllImportedNamespaces.Add(v)
            Next

            ' Built-in references go in before the project's own, so a project reference with the
            ' same name never displaces them and can only supply a missing HintPath.
            AddBuiltInReferences()

            Dim rn As XmlNode = XmlNodeNamed(docmt, "References")
            Dim an As ArrayList

            ' The newer layout collects Reference, then COMReference, then ProjectReference
            ' elements from anywhere in the document into one list. VS2003 reads only Reference
            ' nodes under References.
            If IsNotVS2003() Then
                an = XmlNodesNamed(docmt, "Reference")  'VS2005 web.xml
                For Each a As XmlNode In XmlNodesNamed(docmt, "COMReference")
                    an.Add(a)
                Next
                For Each a As XmlNode In XmlNodesNamed(docmt, "ProjectReference")
                    an.Add(a)
                Next
            Else  'VS2003
                an = XmlNodesNamed(rn, "Reference")
            End If
            Dim n As New System.Reflection.AssemblyName
            For Each a As XmlNode In an
                Dim r As New AssemblyReference
                ' VS2003 stores reference details as attributes; the newer layout stores them as
                ' child elements.
                If IsVS2003() Then
                    r.Name = XmlNodeAttributeValue(a, "Name")
                    r.AssemblyName = XmlNodeAttributeValue(a, "AssemblyName")
                    r.Guid = XmlNodeAttributeValue(a, "Guid")
                    r.VersionMinor = XmlNodeAttributeValue(a, "VersionMinor")
                    r.VersionMajor = XmlNodeAttributeValue(a, "VersionMajor")
                    r.Lcid = XmlNodeAttributeValue(a, "Lcid")
                    r.WrapperTool = XmlNodeAttributeValue(a, "WrapperTool")
                    r.HintPath = XmlNodeAttributeValue(a, "HintPath")
                    r.ProjectGuid = XmlNodeAttributeValue(a, "Project")
                    r.PackageGuid = XmlNodeAttributeValue(a, "Package")
                    r.RequiredTargetFramework = XmlNodeAttributeValue(a, "RequiredTargetFramework")
                Else  '2005
                    With r
                        .Name = XmlNodeInnerText(a, "Name")
                        .AssemblyName = XmlNodeInnerText(a, "AssemblyName")
                        .Guid = XmlNodeInnerText(a, "Guid")
                        .VersionMinor = XmlNodeInnerText(a, "VersionMinor")
                        .VersionMajor = XmlNodeInnerText(a, "VersionMajor")
                        .Lcid = XmlNodeInnerText(a, "Lcid")
                        .WrapperTool = XmlNodeInnerText(a, "WrapperTool")
                        .HintPath = XmlNodeInnerText(a, "HintPath")
                        .ProjectGuid = XmlNodeInnerText(a, "Project")
                        .PackageGuid = XmlNodeInnerText(a, "Package")
                        .RequiredTargetFramework = XmlNodeInnerText(a, "RequiredTargetFramework")

                        Dim s As String = XmlNodeAttributeValue(a, "Include")
                        Dim ar() = Split(s, ",")
                        ' Split always returns at least one element, even for an empty string, so
                        ' an empty Include with no Name element leaves Name as an empty string.
                        If ar.Length > 0 Then
                            If .Name = "" Then
                                .Name = ar(0)
                            Else
                                ' When a Name element already exists, as with COM or project
                                ' references, the first Include part is kept separately as
                                ' Include.
                                .Include = ar(0)
                            End If
                            If ar.Length >= 4 Then .FullyQualifiedName = s
                        End If
                        ' For Silverlight projects, HintPath is replaced only when a DLL file name
                        ' is resolved for the reference name and tools version.
                        If IsSilverlightProject() Then
                            Dim ssh As String
                            ssh = SilverlightDllFileName(.Name, ToolsVersion)
                            If ssh <> "" Then .HintPath = ssh
                        End If
                        ' Only elements named ProjectReference are flagged; references from
                        ' Reference and COMReference keep the default.
                        If a.Name = "ProjectReference" Then '1180
                            .IsProjectReference = True
                        End If

                    End With
                End If
                ' Each reference keeps a back-link to this project.
                r.Project = Me
                ' References are de-duplicated by Name, and the first one wins. For example, if
                ' "System" is already present with an empty HintPath, a later "System" with a
                ' HintPath only fills that path in.
                If Not References.ContainsAssemblyNamed(r.Name) Then
                    References.Add(r)
                Else
                    Dim r2 = References.GetAssemblyNamed(r.Name)
                    If r2.HintPath = "" Then r2.HintPath = r.HintPath
                End If
            Next
            ' Runs after all references are loaded and before the file collections are populated
            ' from the same XML document.
            DetermineIfShouldCreateMain()
            PopulateFileCollections(docmt)
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

End Class
