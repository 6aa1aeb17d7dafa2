' Models a class declaration in a tree of converted lines and writes its C# class header, base
' list and, when needed, a constructor. On construction a top-level class registers itself with
' its namespace, the project's class-name index and its file. Most queries (superclass,
' constructors, default instance, form detection) go through that index to gather every partial
' declaration sharing the name. Superclass resolution feeds visibility fixing, default-property
' lookup and form or user-control detection. ToTargetLanguage changes state as it runs: it edits
' modifiers on this class and its in-project bases, and marks lines dead or ignored, which affects
' how those lines convert later.
Imports System.Reflection
Imports System.Text
Imports System.Xml.Schema

Public Class ClassLine
    Inherits TypeLine
    Implements IClassDefinition

    ''' <summary>
    ''' Created on first read of References, so the getter returns Nothing only after Nothing has
    ''' been assigned to it.
    ''' </summary>
    Private m_References As TermCollection

    ''' <summary>
    ''' Set per declaration, but the NeedsDefaultInstance setter keeps every partial declaration of
    ''' the same class name in step.
    ''' </summary>
    Private _needsDefaultInstance As Boolean

    Public DefaultInstanceRegionAdded As Boolean

    ''' <summary>
    ''' Cache for MemberNames, filled on first read. Nothing in this class clears it, so members
    ''' added after that read are not included.
    ''' </summary>
    Private _MemberNames As Hashtable


#Region "ClassLine"
    Private m_SuperclassToken As SuperclassReferenceToken
    Public GenericDefinition As TokenCollection
    ''' <summary>
    ''' Holds only this declaration's constructors. Constructors() merges the lists of all partial
    ''' declarations sharing the name.
    ''' </summary>
    Public ConstrustorLines As New ArrayList
    Public DefinesPartialMethods As Boolean
    ''' <summary>
    ''' Set per declaration. InitializeComponentSubLine searches every partial declaration for the
    ''' first one that has it.
    ''' </summary>
    Public LocalInitializeComponentSubLine As SubLine

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A class inside another class returns early. Such a class is not added to the namespace, the
    ''' project name index or the file's class list, so AllMatchingClassLines-based queries do not
    ''' see it through the index.
    ''' </summary>
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

        For Each l In ContainingLines()
            If l.IsClassLine Then
                Exit Sub
            End If
        Next

        If Not Me.NamespaceDefinition Is Nothing Then
            NamespaceDefinition.Classes.Add(Me)
        End If
        ' This registration is what Project.ClassNameTokensMatching reads back. Without it,
        ' partial declarations of this class could not find each other.
        Project.AddClassNameToken(CType(Me.Name, ClassNameToken))
        Dim f = File
        If Not f Is Nothing Then
            f.ClassLines.Add(Me)
        End If
    End Sub

    Public Property SuperclassToken() As SuperclassReferenceToken
        Get
            Return m_SuperclassToken
        End Get
        Set(ByVal value As SuperclassReferenceToken)
            m_SuperclassToken = value
        End Set
    End Property

    Public Function HasArguments() As Boolean Implements IClassDefinition.HasArguments
        Return MyBase.HasArguments()
    End Function

    Public Shadows ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IClassDefinition.Arguments
        Get
            Return MyBase.Arguments
        End Get
    End Property

#End Region

#Region "LogicalLine"

    Public Property References() As TermCollection Implements IClassDefinition.References
        Get
            If m_References Is Nothing Then
                m_References = New TermCollection
            End If
            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property


    Public Overrides Function IsPropertyNameToken() As Boolean Implements IClassDefinition.IsPropertyNameToken
        Return MyBase.IsVariableNameToken()
    End Function

    ''' <summary>
    ''' Builds C# assignments for class-level variables, and for property lines when the
    ''' newer-version project flag is set, whose initial values are non-static. These are meant to
    ''' run inside a constructor. It returns "" unless the application setting is on and at least
    ''' one assignment is produced, so the leading note never appears by itself.
    ''' </summary>
    Public Function ClassVariableInitializationToTargetLanguage() As String
        Dim ret As String
        Dim allLines As ArrayList

        Dim sb As New StringBuilder
        Dim initializerCount As Integer = 0
        sb.Append("// LorneRex Note: Non-static class variable initialization is below.  Class variables cannot be initially assigned non-static values in C#.")
        sb.Append(vbCrLf)
        If ApplicationSettings.PutNonStaticInitializersIntoConstructors Then
            allLines = New ArrayList
            ' Flattens one level only. Direct child lines are taken, plus the lines of regions
            ' that sit directly in the class; a region nested inside a region is not opened.
            For Each l As LogicalLine In Me.LogicalLines.Contents
                allLines.Add(l)
                If l.IsRegionLine Then
                    Dim r = CType(l, RegionLine)
                    For Each l2 As LogicalLine In r.LogicalLines.Contents
                        allLines.Add(l2)
                    Next
                End If
            Next
            For Each l As LogicalLine In allLines
                If l.IsVariableDeclarationLine Then
                    Dim ld As VariableDeclarationLine = CType(l, VariableDeclarationLine)
                    If ld.IsClassDeclaration Then
                        For Each vc As VariableDefinition In ld.Definitions.Contents
                            If vc.HasNonStaticInitializer Then
                                ' For a field x initialized with a non-static value v, this yields
                                ' "x = v;" using the converted forms of both name and value.
                                Dim d As String = vc.Name.ToTargetLanguage & " = " & vc.InitialValueToTargetLanguage & ";"
                                If d.Length > 0 Then
                                    sb.Append(d)
                                    sb.Append(vbCrLf)
                                    initializerCount += 1
                                End If
                            End If
                        Next
                    End If
                End If
                ' Property lines are checked here for every line, not only variable declarations,
                ' and only when a current project exists and reports the newer-version flag.
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
                    If l.IsPropertyLine Then
                        Dim pl As PropertyLine = CType(l, PropertyLine)
                        If pl.HasNonStaticInitializer Then
                            Dim s As String = pl.Name.ToTargetLanguage & " = " & pl.InitialValueToTargetLanguage & ";"
                            If s.Length > 0 Then
                                sb.Append(s)
                                sb.Append(vbCrLf)
                                initializerCount += 1
                            End If
                        End If
                    End If
                End If
            Next
        End If


        ' Example: two fields with non-static initializers give a count of 2 and return the note
        ' line followed by two assignment lines. With no qualifying fields the return is "".
        If initializerCount = 0 Then
            ret = ""
        Else
            ret = sb.ToString
        End If
        Return ret
    End Function

    Public Function IsTypeDefinition() As Boolean Implements IClassDefinition.IsTypeDefinition
        Return True
    End Function

    Public Function IsDefaultProperty() As Boolean Implements IClassDefinition.IsDefaultProperty
        Return False
    End Function

    ''' <summary>
    ''' True if this class declares a default property or any class up its superclass chain does.
    ''' Each ancestor's own check also recurses through its bases.
    ''' </summary>
    Public Function IsTypeWithDefaultProperty() As Boolean Implements IClassDefinition.IsTypeWithDefaultProperty
        If Not DefaultProperty Is Nothing Then
            Return True
        End If
        Dim c As IClassDefinition = Superclass

        While Not c Is Nothing
            If c.IsTypeWithDefaultProperty Then
                Return True
            End If
            c = c.Superclass
        End While

        Return False
    End Function

    ''' <summary>
    ''' Uses the type of this class's own default property. Failing that, it asks the superclass
    ''' recursively, and returns Nothing once the chain ends.
    ''' </summary>
    Public Function DefaultPropertyType() As IIdentifierDefinition Implements IClassDefinition.DefaultPropertyType
        If Not DefaultProperty Is Nothing Then
            Return DefaultProperty.Type
        Else
            Dim c As IClassDefinition = Superclass
            If Not c Is Nothing Then
                Return c.DefaultPropertyType
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds this declaration's Inherits token. If it has none, the token of the first other
    ''' partial declaration that has one is used. With no token anywhere the base is System.Object.
    ''' An unresolved definition gives Nothing, as does a class name pointing back at this same
    ''' line.
    ''' </summary>
    Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
        Get
            Dim sc As SuperclassReferenceToken = SuperclassToken
            If sc Is Nothing Then
                ' Partial declarations usually name the base in only one file, so every same-named
                ' declaration is searched.
                For Each c As ClassNameToken In Project.ClassNameTokensMatching(CType(Me.Name, ClassNameToken)).Contents
                    If c IsNot Me Then
                        Dim cl As ClassLine = CType(c.LogicalLine, ClassLine)
                        If cl.SuperclassToken IsNot Nothing Then
                            sc = cl.SuperclassToken
                            Exit For
                        End If
                    End If
                Next
                If sc Is Nothing Then
                    Return ExternalType.InstanceFor(GetType(Object))
                End If
            End If

            If sc.Definition Is Nothing Then
                Return Nothing
            ElseIf sc.Definition.IsClassNameToken Then
                Dim cn As ClassNameToken = CType(sc.Definition, ClassNameToken)
                ' A base resolving to this same line would make the chain point at itself, so it
                ' is reported as having no superclass.
                If cn.LogicalLine Is Me Then
                    Return Nothing
                Else
                    Return CType(cn.LogicalLine, ClassLine)
                End If
            Else
                ' If the definition cannot be cast directly to a class definition, the inner block
                ' tries treating it as an external member. On success it overwrites sc.Definition,
                ' so later reads take the direct cast path.
                Try
                    Return CType(sc.Definition, IClassDefinition)
                Catch ex As System.Exception
                    Try
                        Dim mi As ExternalMemberInfo = CType(sc.Definition, ExternalMemberInfo)
                        ' A resolved constructor member, whose full name ends in "..ctor", is
                        ' replaced by the member's Type.
                        If mi.FullName Like "*..ctor" Then
                            sc.Definition = mi.Type
                            Return CType(sc.Definition, IClassDefinition)
                        End If
                        ' If the member is not itself a System.Type, this cast throws. The inner
                        ' catch then reports the error and returns Nothing.
                        sc.Definition = ExternalType.InstanceFor(CType(mi.MemberInfo, System.Type))
                        Return CType(sc.Definition, IClassDefinition)
                    Catch ex2 As System.Exception
                        HandleException(ex2)
                        Return Nothing
                    End Try
                End Try
            End If
        End Get
    End Property

#End Region


#Region "AbstractLine"
    Public NotOverridable Overrides Function IsClassLine() As Boolean
        Return True
    End Function

#End Region

#Region "TypeLine"

    Protected NotOverridable Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(ClassToken)
        End Get
    End Property

    Protected NotOverridable Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ClassModifierTokenCollection(tokens, startIndex, endIndex)
    End Function


    Protected NotOverridable Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New ClassNameToken(t)
    End Function

#End Region

#Region "Class"
    ''' <summary>
    ''' True when the line has at least one logical token and any of its tokens is a ClassToken. An
    ''' empty line is rejected before the token scan.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            ElseIf u.Tokens.AnyTokenIs(GetType(vbtocs.ClassToken)) Then
                Return True
            End If
            Return False
        End Get
    End Property


    Public Sub ResolveSuperclass()
        If Me.SuperclassToken IsNot Nothing Then
            Me.SuperclassToken.ResolveIdentifier(True)
        End If
    End Sub

    ''' <summary>
    ''' Delegates to the name's resolution with False as the last argument, so includeProtected has
    ''' no effect here. Any exception is reported against the project and gives False.
    ''' </summary>
    Public NotOverridable Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IClassDefinition.ResolveTerm
        Get
            Try
                Return Name(term, identifier, False)
            Catch ex As System.Exception
                HandleException(Project, ex)
                Return False
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Writes the class header, then "{", then a synthesized constructor and default-instance
    ''' region when they are needed. The closing brace is not written here.
    ''' </summary>
    Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A MyApplication class in an Application*.Designer.vb file is replaced entirely by
        ' generated application-startup code.
        If Not Name Is Nothing AndAlso Name.ToTargetLanguage() = "MyApplication" Then
            If Not File Is Nothing AndAlso File.FileNameWithoutDirectory Like "Application*.Designer.vb" Then
                Return ApplicationEventToTargetLanguage()
            End If
        End If
        Dim sb As New StringBuilder
        ' A line break goes between a preceding non-standalone attribute line and the class
        ' header.
        If Not Me.PreviousLogicalLine Is Nothing AndAlso Me.PreviousLogicalLine.IsAttributeLine AndAlso Not CType(Me.PreviousLogicalLine, AttributeLine).IsStandAloneAttributeLine Then
            sb.Append(vbCrLf)
        End If
        sb.Append(MyBase.ToTargetLanguage)
        ' Target files ending in .XAML.CS always get the partial modifier when the project reports
        ' the version flag.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso Not File Is Nothing AndAlso File.TargetFileName.ToUpper Like "*.XAML.CS" Then
            ForcePartial()
        End If

        ' Must run before Modifiers.ToTargetLanguage below, because it can raise this class's
        ' visibility.
        FixVisibilityIssues()


        Dim modString As String = Modifiers.ToTargetLanguage()
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
            ' Removes "internal" next to "partial" in either order. Example: "internal partial"
            ' becomes "partial".
            modString = TargetLineReplace(modString, "internal partial", "partial", 0)
            modString = TargetLineReplace(modString, "partial internal", "partial", 0)
        End If
        If modString.Length > 0 Then
            sb.Append(modString & " ")
        End If

        sb.Append("class " & Name.ToTargetLanguage)
        If Not Me.GenericTypeDefinitions Is Nothing Then
            sb.Append(Me.GenericTypeDefinitions.GenericTypeNames)
        End If

        Dim obList As New ArrayList
        Dim subList As New ArrayList
        ' A base that converts to "Object" is left out, because a C# class derives from object
        ' implicitly.
        If Not Me.SuperclassToken Is Nothing AndAlso Me.SuperclassToken.ToTargetLanguage <> "Object" Then
            obList.Add(Me.SuperclassToken)
            subList.Add(Me.SuperclassToken)
        End If

        Dim iList As New ArrayList
        If Not Interfaces Is Nothing Then
            For Each i As ImplementsClause In Interfaces.Contents
                iList.Add(i)
                subList.Add(i)
            Next

        End If
        Dim first As Boolean = True
        ' The base class, when kept, is first in subList, ahead of interfaces, as C# requires.
        ' Example: base Form with interface IDisposable gives " : Form, IDisposable".
        For Each o As VBConverterObject In subList
            If first Then
                sb.Append(" : ")
                sb.Append(o.ToTargetLanguage)
                first = False
            Else
                sb.Append(", " & o.ToTargetLanguage)
            End If
        Next
        ' A MyApplication class with no base or interfaces is given the application-services base
        ' class explicitly.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso subList.Count = 0 Then
            If Name.Value = "MyApplication" Then
                sb.Append(" : global::Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase")
            End If
        End If

        If Not Me.GenericTypeDefinitions Is Nothing Then
            sb.Append(Me.GenericTypeDefinitions.WhereClauses)
        End If


        ' A class declared inside an interface is marked dead together with all its lines, so they
        ' are not emitted in their original position.
        If Not ContainingInterfaceLine() Is Nothing Then
            sb.Append(" // LorneRex Note: This class was moved above and outside the interface, since classes in interfaces aren't supported in C#.")
            Me.IsDead = True
            For Each l As LogicalLine In Me.AllLogicalLines.Contents
                l.IsDead = True
            Next
        End If

        sb.Append(vbCrLf)
        sb.Append("{")

        Dim classInitialization As String = Me.ClassVariableInitializationToTargetLanguage()
        Dim componentInitialization As String = ""
        Dim didDefaultInstance As Boolean = False
        If Project.IsNotVS2003 Then
            ' Forms, user controls and classes in .XAML.VB files of UWP projects need an
            ' InitializeComponent() call in the constructor. A default-instance initializer is
            ' added to it when the class needs one.
            If Me.IsWindowsForm OrElse Me.IsUserControl OrElse (Project.IsUWPProject AndAlso File.FileNameWithoutDirectory.ToUpper Like "*.XAML.VB") Then
                componentInitialization = "InitializeComponent();"
                If Me.NeedsDefaultInstance Then
                    componentInitialization &= DefaultInstanceInitialization()
                    didDefaultInstance = True
                    If Not File Is Nothing Then File.NeedsWindowsForms = True
                End If
            End If
        End If


        ' With nothing to put in a constructor, only the header and opening brace are returned.
        If classInitialization.Length = 0 AndAlso componentInitialization = "" Then
            Return sb.ToString
        End If

        ' Constructors() counts constructors across all partial declarations. A public
        ' parameterless constructor is synthesized only when there are none, and never in a
        ' Designer file. When constructors already exist, this method does not emit the gathered
        ' initializers.
        If Me.Constructors.ContentsCount = 0 Then
            If Not File.FileNameWithoutDirectory.ToUpper Like "*.DESIGNER.VB" Then
                sb.Append(vbCrLf)
                sb.Append("public " & Name.ToTargetLanguage & "()")
                sb.Append(vbCrLf)
                sb.Append("{")
                sb.Append(vbCrLf)
                If classInitialization.Length > 0 Then
                    sb.Append(classInitialization)
                    sb.Append(vbCrLf)
                End If
                If componentInitialization.Length > 0 Then
                    sb.Append(componentInitialization)
                    sb.Append(vbCrLf)
                End If
                sb.Append("}")
            End If
        End If
        ' The default-instance region template has FORM_NAME replaced by the class name. It is
        ' emitted only outside Designer files, matching the setter, which never flags designer
        ' partials.
        If Not File.FileNameWithoutDirectory.ToUpper Like "*.DESIGNER.VB" Then
            If didDefaultInstance Then
                sb.Append(Replace(DefaultInstanceRegion(), "FORM_NAME", Name.ToTargetLanguage))
            End If
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' When this class is not public, it is raised to the highest visibility among the references
    ''' to its name. Public references make it public. Protected references make it protected when
    ''' the significant parent is a class, and public otherwise, since only a nested type can be
    ''' protected.
    ''' </summary>
    Private Sub FixVisibilityIssues()
        If Modifiers Is Nothing OrElse Not Modifiers.IsPublic Then
            If Not Name Is Nothing AndAlso Not Name.References Is Nothing Then
                Dim vis As ModifierTokenCollection = Name.References.HighestVisibility
                ' Creates an empty modifier collection so the Force calls below have something to
                ' change.
                If Modifiers Is Nothing Then
                    Modifiers = New ModifierTokenCollection
                End If
                If vis IsNot Nothing Then
                    If vis.IsPublic Then
                        Modifiers.ForcePublic()
                    ElseIf vis.IsProtected Then
                        Dim p As AggregateLogicalLine = Me.SignificantParent
                        If Not p Is Nothing AndAlso p.IsClassLine Then
                            Modifiers.ForceProtected()
                        Else
                            Modifiers.ForcePublic()
                        End If
                    End If
                End If
            End If
        End If

        ' C# rejects a base class that is less accessible than the class deriving from it. This
        ' walk raises each in-project base class to match: public for a public class, and
        ' protected for a protected one unless the base is public or protected already. Only
        ' ClassLine bases reach the cast, because the walk stops at the first external type.
        ' prevCs stops the walk if the chain loops back on itself.
        If Not Modifiers.IsPrivate Then
            Dim c As IClassDefinition = Superclass
            Dim prevCs As New List(Of IClassDefinition)
            While Not c Is Nothing AndAlso Not c.IsExternalObject
                prevCs.Add(c)
                Dim cm = CType(c, ClassLine).Modifiers
                If Me.Modifiers.IsPublic Then
                    If cm Is Nothing Then
                        cm = New ModifierTokenCollection
                        CType(c, ClassLine).Modifiers = cm
                        cm.ForcePublic()
                    ElseIf Not cm.IsPublic Then
                        cm.ForcePublic()
                        ' Once the base's modifiers change, the base line is reconverted so its
                        ' emitted header reflects the new visibility.
                        CType(c, ClassLine).ReconvertLogicalLine()
                    End If
                ElseIf Me.Modifiers.IsProtected Then
                    If cm Is Nothing Then
                        cm = New ModifierTokenCollection
                        CType(c, ClassLine).Modifiers = cm
                        cm.ForceProtected()
                    ElseIf Not cm.IsPublic AndAlso Not cm.IsProtected Then
                        cm.ForceProtected()
                        CType(c, ClassLine).ReconvertLogicalLine()
                    End If
                End If
                c = c.Superclass
                If prevCs.Contains(c) Then
                    Exit While
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' Generates the whole MyApplication class. It adds [STAThread] except on compact framework, a
    ''' static Main that runs a new MyApplication, and a constructor using Windows authentication.
    ''' Each standard application event is wired only when My Project\ApplicationEvents.vb defines a
    ''' handler routine with the matching name. It also sets the project's MainCreated flag.
    ''' </summary>
    Private Function ApplicationEventToTargetLanguage() As String
        Dim sb As New System.Text.StringBuilder
        sb.Append("public partial class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase")
        sb.Append(vbCrLf)
        sb.Append("{")
        sb.Append(vbCrLf)
        If Project IsNot Nothing AndAlso Not Project.IsCompactFramework Then
            sb.Append("[STAThread]")
        End If
        sb.Append(vbCrLf)
        sb.Append("static void Main()")
        If Project IsNot Nothing Then
            Project().MainCreated = True
        End If

        sb.Append(vbCrLf)
        sb.Append("{")
        sb.Append(vbCrLf)
        sb.Append("(new MyApplication()).Run(new string[] {});")
        sb.Append(vbCrLf)
        sb.Append("}")
        sb.Append(vbCrLf)
        sb.Append(vbCrLf)
        sb.Append("[global::System.Diagnostics.DebuggerStepThrough()]public MyApplication() : base(global::Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)")
        sb.Append(vbCrLf)
        sb.Append("{")
        sb.Append(vbCrLf)
        ' VbFiles is looked up with an upper-case relative path. If that file is absent, no events
        ' are wired.
        Dim f As VBFile = CType(Me.Project.VbFiles.Item("MY PROJECT\APPLICATIONEVENTS.VB"), VBFile)
        If Not f Is Nothing Then
            For Each cl As ClassLine In f.ClassLines.Contents
                If cl.Name.Value = "MyApplication" Then
                    If cl.ChildRoutineExists("MyApplication_NetworkAvailabilityChanged") Then
                        sb.Append("base.NetworkAvailabilityChanged += new global::Microsoft.VisualBasic.Devices.NetworkAvailableEventHandler(this.MyApplication_NetworkAvailabilityChanged);")
                        sb.Append(vbCrLf)
                    End If
                    If cl.ChildRoutineExists("MyApplication_Shutdown") Then
                        sb.Append("base.Shutdown += new global::Microsoft.VisualBasic.ApplicationServices.ShutdownEventHandler(this.MyApplication_Shutdown);")
                        sb.Append(vbCrLf)
                    End If
                    If cl.ChildRoutineExists("MyApplication_Startup") Then
                        sb.Append("base.Startup += new global::Microsoft.VisualBasic.ApplicationServices.StartupEventHandler(this.MyApplication_Startup);")
                        sb.Append(vbCrLf)
                    End If
                    If cl.ChildRoutineExists("MyApplication_StartupNextInstance") Then
                        sb.Append("base.StartupNextInstance += new global::Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventHandler(this.MyApplication_StartupNextInstance);")
                        sb.Append(vbCrLf)
                    End If
                    If cl.ChildRoutineExists("MyApplication_UnhandledException") Then
                        sb.Append("base.UnhandledException += new global::Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventHandler(this.MyApplication_UnhandledException);")
                        sb.Append(vbCrLf)
                    End If
                    ' ShutDownStyle terms are renamed to the ShutdownStyle spelling throughout
                    ' this class's own lines, not the events file's lines.
                    For Each l As LogicalLine In Me.AllLogicalLines.Contents
                        For Each t As Term In l.TermsNamed("ShutDownStyle")
                            t.Term = "ShutdownStyle"
                        Next
                    Next
                    Exit For
                End If
            Next
        End If


        ' Marks this line and up to three following lines ignored, where they are blank,
        ' constructor or routine-call lines. If fewer lines follow, the exception is swallowed and
        ' the lines already marked stay marked.
        Try
            Me.ShouldIgnore = True
            SetShouldIgnore(Me.NextLogicalLine)
            SetShouldIgnore(Me.NextLogicalLine.NextLogicalLine)
            SetShouldIgnore(Me.NextLogicalLine.NextLogicalLine.NextLogicalLine)

        Catch ex As System.Exception
        End Try
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Lines of any other kind are left unchanged.
    ''' </summary>
    Private Function SetShouldIgnore(l As LogicalLine) As Boolean
        If l.IsBlankLine Then
            l.ShouldIgnore = True
        ElseIf l.IsConstructorLine Then
            l.ShouldIgnore = True
        ElseIf l.IsRoutineCallLine Then
            l.ShouldIgnore = True
        End If
    End Function


    Public Shadows ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
        Get
            Return Me
        End Get
    End Property

    Public NotOverridable Overrides Property Type() As IIdentifierDefinition Implements IClassDefinition.Type
        Get
            Return MyBase.Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            MyBase.Type = Value
        End Set
    End Property


    Public Property Terms() As TermCollection Implements IClassDefinition.Terms
        Get
            Return Nothing
        End Get
        Set(ByVal value As TermCollection)
        End Set
    End Property

    Public ReadOnly Property IsArray As Boolean Implements IIdentifierDefinition.IsArray
        Get
            Return False
        End Get
    End Property


    Public NotOverridable Overrides Function IsClassNameToken() As Boolean Implements IClassDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken()
    End Function

    Public Function IsMethod() As Boolean Implements IClassDefinition.IsMethod
        Return False
    End Function

    Public NotOverridable Overrides Function IsRoutineNameToken() As Boolean Implements IClassDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken()
    End Function

    Public NotOverridable Overrides Function IsVariableNameToken() As Boolean Implements IClassDefinition.IsVariableNameToken
        Return MyBase.IsVariableNameToken()
    End Function

    Public ReadOnly Property ModuleName() As String Implements IClassDefinition.ModuleName
        Get
            Return ""
        End Get
    End Property


    Public NotOverridable Overrides Function Description() As String Implements IClassDefinition.Description
        Return (MyBase.Description())
    End Function

    Public Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "", Optional ByVal simplifyEventHandler As Boolean = True) As String Implements IClassDefinition.TargetLanguageEventHandler
        Return ""
    End Function


    ''' <summary>
    ''' Collects constructor names from every partial declaration. Example: Form1.vb and
    ''' Form1.Designer.vb each with one Sub New give a count of 2.
    ''' </summary>
    Public Function Constructors() As SameNamedMethods Implements IClassDefinition.Constructors
        Dim sames As New SameNamedMethods("New")
        For Each cl As ClassLine In Me.AllMatchingClassLines.Contents
            For Each c As ConstructorLine In cl.ConstrustorLines
                sames.Add(c.Name)
            Next
        Next
        Return sames
    End Function

    ''' <summary>
    ''' Compares each Implements token with "ICOLLECTION", ignoring case. A qualified name such as
    ''' System.Collections.ICollection is a different value and does not match.
    ''' </summary>
    Public Function ImplementsCollectionInterface() As Boolean Implements IClassDefinition.ImplementsCollectionInterface
        For Each s As Token In Me.Implements.Contents
            If s.Value.ToUpper = "ICOLLECTION" Then
                Return True
            End If
        Next
        Return False
    End Function

    Public NotOverridable Overrides Function IsArgumentNameToken() As Boolean Implements IClassDefinition.IsArgumentNameToken
        Return False
    End Function


    Public NotOverridable Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Function IsStruct() As Boolean Implements IClassDefinition.IsStruct
        Return False
    End Function

    Public Shadows Function LogicalLine() As LogicalLine Implements IClassDefinition.LogicalLine
        Return Me
    End Function


    Public Shadows Function FullName() As String Implements IClassDefinition.FullName
        Return FullyQualifiedNameWithoutModule
    End Function

    ''' <summary>
    ''' Requires Modifiers to be set. It is called after FixVisibilityIssues in ToTargetLanguage.
    ''' </summary>
    Public Sub ForcePartial()
        Modifiers.ForcePartial()
    End Sub

    ''' <summary>
    ''' IsArray is always False for a class, so the result depends only on the default-property
    ''' check.
    ''' </summary>
    Public Function IsIndexable() As Boolean Implements IClassDefinition.IsIndexable
        If Me.IsTypeWithDefaultProperty Then
            Return True
        End If

        If Me.IsArray Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' False for Nothing and for the class itself. Otherwise it walks the superclass chain,
    ''' matching by reference or by equal FullName, so a same-named external type also counts.
    ''' </summary>
    Public Function IsSubClassOf(ByVal c As ClassLine) As Boolean
        If c Is Nothing Then
            Return False
        End If
        If Me Is c Then
            Return False
        End If
        Dim sc As IClassDefinition = Me.Superclass
        While Not sc Is Nothing
            If sc Is c OrElse sc.FullName = c.FullName Then Return True
            sc = sc.Superclass
        End While
        Return False
    End Function

    Public Overrides Function IsExternalObject() As Boolean Implements IClassDefinition.IsExternalObject
        Return False
    End Function

    Public Overrides Function IsTypeNameToken() As Boolean Implements IClassDefinition.IsTypeNameToken
        Return MyBase.IsTypeNameToken
    End Function

    Public Overrides Function IsSubNameToken() As Boolean Implements IClassDefinition.IsSubNameToken
        Return MyBase.IsSubNameToken
    End Function

    ''' <summary>
    ''' Checks every partial declaration's superclass chain for System.Windows.Forms.UserControl by
    ''' full name. Exceptions are reported and give False.
    ''' </summary>
    Public Function IsUserControl() As Boolean
        Try
            For Each c As ClassLine In AllMatchingClassLines.Contents
                Dim sc As IClassDefinition = c.Superclass
                Do While Not sc Is Nothing
                    If sc.FullName = "System.Windows.Forms.UserControl" Then
                        Return True
                    End If
                    sc = sc.Superclass
                Loop
            Next
            Return False
        Catch e As System.Exception
            HandleException(e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as IsUserControl but for System.Windows.Forms.Form. The cs list stops the walk when a
    ''' base repeats, so a looping chain cannot run forever.
    ''' </summary>
    Public Function IsWindowsForm() As Boolean
        Try
            For Each c As ClassLine In AllMatchingClassLines.Contents
                Dim cs As New List(Of IClassDefinition)
                Dim sc As IClassDefinition = c.Superclass
                Do While Not sc Is Nothing
                    cs.Add(sc)
                    If sc.FullName = "System.Windows.Forms.Form" Then
                        Return True
                    End If
                    sc = sc.Superclass
                    If cs.Contains(sc) Then Exit Do
                Loop
            Next
            Return False
        Catch e As System.Exception
            HandleException(e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only for a form whose declaring file ends in .Designer.vb, compared without regard to
    ''' case.
    ''' </summary>
    Public Function IsGeneratedByWindowsFormsDesigner() As Boolean
        If Not IsWindowsForm() Then
            Return False
        ElseIf File.FileNameWithoutDirectory.ToUpper Like "*.DESIGNER.VB" Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Includes this line when it was registered in the project index. If an exception occurs, the
    ''' lines gathered so far are returned.
    ''' </summary>
    Public Function AllMatchingClassLines() As LogicalLineCollection
        Dim sb As New LogicalLineCollection
        Try
            For Each c As ClassNameToken In Project.ClassNameTokensMatching(CType(Me.Name, ClassNameToken)).Contents
                sb.Add(c.LogicalLine)
            Next
            Return sb
        Catch e As System.Exception
            HandleException(e)
            Return sb
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as AllMatchingClassLines but leaves this line out.
    ''' </summary>
    Public Function OtherMatchingClassLines() As LogicalLineCollection
        Dim sb As New LogicalLineCollection
        Try
            For Each c As ClassNameToken In Project.ClassNameTokensMatching(CType(Me.Name, ClassNameToken)).Contents
                If c.LogicalLine IsNot Me Then
                    sb.Add(c.LogicalLine)
                End If
            Next
            Return sb
        Catch e As System.Exception
            HandleException(e)
            Return sb
        End Try
    End Function

    ''' <summary>
    ''' False clears the flag on every partial declaration. True changes nothing if any partial
    ''' already has it set. Otherwise it sets the flag on each partial not generated by the
    ''' designer. Example: for Form1.vb and Form1.Designer.vb, only Form1.vb is set to True.
    ''' </summary>
    Public Property NeedsDefaultInstance As Boolean
        Get
            Return _needsDefaultInstance
        End Get
        Set(value As Boolean)
            If Not value Then
                For Each cl As ClassLine In Me.AllMatchingClassLines.Contents
                    cl._needsDefaultInstance = False
                Next
            Else
                For Each cl As ClassLine In Me.AllMatchingClassLines.Contents
                    If cl._needsDefaultInstance Then Exit Property
                Next

                For Each cl As ClassLine In Me.AllMatchingClassLines.Contents
                    If Not cl.IsGeneratedByWindowsFormsDesigner Then
                        cl._needsDefaultInstance = True
                    End If
                Next
            End If
        End Set
    End Property

    Public Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
        Return False
    End Function

    Public Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
        Return False
    End Function

    Public Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
        Return False
    End Function

    Public Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
        Return False
    End Function

    Public Function IsField() As Boolean Implements IIdentifierDefinition.IsField
        Return False
    End Function

    ''' <summary>
    ''' Returns the converted name of the first property marked default, or "" when there is none or
    ''' an exception occurs.
    ''' </summary>
    Public Function DefaultPropertyName() As String Implements IClassDefinition.DefaultPropertyName
        Try
            For Each p As PropertyLine In Me.PropertyLines.Contents
                If p.IsDefault Then
                    Return p.Name.ToTargetLanguage
                End If
            Next
            Return ""
        Catch e As System.Exception
            HandleException(e)
            Return ""
        End Try
    End Function

    Public Function IsEnum() As Boolean Implements IClassDefinition.IsEnum
        Return False
    End Function

    Public Function IsTokenDefinition() As Boolean Implements IIdentifierDefinition.IsTokenDefinition
        Return False
    End Function

    Public Overrides Function IsEnumNameToken() As Boolean Implements IIdentifierDefinition.IsEnumNameToken
        Return False
    End Function

    ''' <summary>
    ''' Upper-cased names of routines, variables and constants, each with value 0, for
    ''' case-insensitive membership tests. Overloads and repeated names share one key. Built once
    ''' and then served from _MemberNames.
    ''' </summary>
    Public ReadOnly Property MemberNames As Hashtable Implements IClassDefinition.MemberNames
        Get
            If Me._MemberNames Is Nothing Then
                Dim h As New Hashtable
                For Each q As RoutineLineAbstract In Me.AllRoutineLineAbstractLines.Contents
                    If Not h.Contains(q.Name.Value.ToUpper) Then
                        h.Add(q.Name.Value.ToUpper, 0)
                    End If
                Next
                For Each cdl As VariableDeclarationLine In Me.AllVariableDeclarationLines.Contents
                    For Each d As VariableConstantDefinition In cdl.Definitions.Contents
                        If Not h.Contains(d.Name.Value.ToUpper) Then
                            h.Add(d.Name.Value.ToUpper, 0)
                        End If
                    Next
                Next
                Me._MemberNames = h
            End If
            Return Me._MemberNames
        End Get
    End Property

    Public Function InitializeComponentSubLine() As SubLine
        For Each c As ClassLine In AllMatchingClassLines.Contents
            If Not c.LocalInitializeComponentSubLine Is Nothing Then
                Return c.LocalInitializeComponentSubLine
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The name queries of the definition are those of the class's name token.
    ''' </summary>
    Private ReadOnly Property IIdentifierDefinition_Name() As String Implements IClassDefinition.Name
        Get
            Return Name.Value
        End Get
    End Property







    ''' <summary>
    ''' A class of the converted source is not loaded, so the nearest loaded type is that of its
    ''' superclass (Object when it has none).
    ''' </summary>
    Public Function SystemType() As Type Implements IClassDefinition.SystemType
        ' The Is Me guard stops a class reported as its own base from recursing forever.
        If Superclass Is Nothing OrElse Superclass Is Me Then Return GetType(Object)
        Return Superclass.SystemType
    End Function

    ''' <summary>
    ''' Returns one argument collection per routine named method, covering each overload. Matching
    ''' lines that are not routines are skipped. On an exception, the collections gathered so far
    ''' are returned.
    ''' </summary>
    Public Function ArgumentDefinitionCollections(ByVal method As String) As ArrayList Implements IClassDefinition.ArgumentDefinitionCollections
        Dim alist As New ArrayList
        Try
            For Each l As LogicalLine In Me.Identifiers.MethodsNamed(method).Contents
                If l.IsRoutineLineAbstract Then
                    Dim rl As RoutineLineAbstract = CType(l, RoutineLineAbstract)
                    alist.Add(rl.Arguments)
                End If
            Next
            Return alist
        Catch e As System.Exception
            HandleException(e)
            Return alist
        End Try
    End Function

#End Region

End Class
