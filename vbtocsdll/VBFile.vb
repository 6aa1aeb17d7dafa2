Imports System.Text

''' <summary>
''' One VB source file of a project. Parse runs the line splitters over the file's lines, makes a
''' PhysicalLine per line and, through them, the logical lines; ConvertToTargetLanguage turns the
''' logical lines into the file's C# target lines, which RewriteTargetLines writes to the target
''' file.
''' </summary>
Public Class VBFile
    Inherits VBFileObject

#Region "Fields"

    Private m_Project As VBProjectFile
    Public Id As Integer
    Public IsLinkedFile As Boolean
    Public IsGFile As Boolean
    Public IsParsed As Boolean

    ' Set by the lines that need the namespace in C#; ConvertToTargetLanguage adds the using.
    Public NeedsCompilerServices As Boolean
    Public NeedsInteropServices As Boolean
    Public NeedsWindowsForms As Boolean
    Public NeedsThreading As Boolean

    Public HasMsgBoxCalls As Boolean
    Public HasLabelLines As Boolean
    Public HasOnErrorLines As Boolean
    Public HasStringInterpolation As Boolean

    ''' <summary>
    ''' Line number after the splitters (1-based) to the line number in the file as read.
    ''' </summary>
    Public OriginalLineNbr As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Line number after the splitters (1-based) to the columns where joined "_" continuations were.
    ''' </summary>
    Private m_LineContinuations As New Dictionary(Of Integer, ArrayList)

    Public PhysicalLines As New PhysicalLineCollection
    Public LogicalLines As New LogicalLineCollection
    Public TargetLines As New TargetLineCollection

    ' Filled by the lines themselves as they are made.
    Private m_ClassLines As New LogicalLineCollection
    Public ReadOnly Property ClassLines() As LogicalLineCollection
        Get
            Return m_ClassLines
        End Get
    End Property
    Private m_InterfaceLines As New LogicalLineCollection
    Public ReadOnly Property InterfaceLines() As LogicalLineCollection
        Get
            Return m_InterfaceLines
        End Get
    End Property
    Private m_SelectLines As New LogicalLineCollection
    Public ReadOnly Property SelectLines() As LogicalLineCollection
        Get
            Return m_SelectLines
        End Get
    End Property
    Private m_CatchLines As New LogicalLineCollection
    Public ReadOnly Property CatchLines() As LogicalLineCollection
        Get
            Return m_CatchLines
        End Get
    End Property
    Private m_ForEachLines As New LogicalLineCollection
    Public ReadOnly Property ForEachLines() As LogicalLineCollection
        Get
            Return m_ForEachLines
        End Get
    End Property
    Private m_ConditionalConstantLines As New LogicalLineCollection
    Public ReadOnly Property ConditionalConstantLines() As LogicalLineCollection
        Get
            Return m_ConditionalConstantLines
        End Get
    End Property
    Private m_SubLines As New LogicalLineCollection
    Public ReadOnly Property SubLines() As LogicalLineCollection
        Get
            Return m_SubLines
        End Get
    End Property
    Private m_RoutineLineAbstractLines As New LogicalLineCollection
    Public ReadOnly Property RoutineLineAbstractLines() As LogicalLineCollection
        Get
            Return m_RoutineLineAbstractLines
        End Get
    End Property
    Public OptionExplicitLine As OptionExplicitLine
    Public OptionStrictLine As OptionStrictLine
    Public OptionInferLine As OptionInferLine

    Public ImportDefinitions As New ImportDefinitionCollection
    ''' <summary>
    ''' Names of imports that were written commented out.
    ''' </summary>
    Public DeletedImportNames As New ArrayList
    Public Identifiers As New IdentifierIndexedCollection
    Public MultiLineLambdaTokens As New ArrayList
    Public CS103TermsToDelete As New ArrayList
    Private m_CompilerErrors As CompilerErrorCollection

#End Region

#Region "Construction"

    ''' <summary>
    ''' A file with no name and no lines; callers fill m_Lines (snippets, splitter tests).
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal fileName As String, ByVal project As VBProjectFile)
        MyBase.New()
        m_Project = project
        Me.FileName = fileName.Trim()
        ReadFile()
        If project IsNot Nothing AndAlso Not project.IsVBScriptProject() Then
            Id = ModDatabase.InsertOrFindFile(project.Directory, RelativeFileName(), TargetFileName)
        End If
    End Sub

    ''' <summary>
    ''' Reads the lines, then, as for a script, replaces multi-line lambdas (VS2010 on) and string
    ''' interpolation (VS2015 on) over the whole text, and applies the VB string replacements.
    ''' </summary>
    Public Overrides Sub ReadFile(Optional ByVal returnContents As Boolean = False, Optional ByRef contents As String = "")
        MyBase.ReadFile(returnContents, contents)
        If m_Lines Is Nothing Then
            m_Lines = New ArrayList
            Return
        End If
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
            Dim text As String = String.Join(vbCrLf, CType(m_Lines.ToArray(GetType(String)), String()))
            ReplaceMultiLineLambdasWithTokens(text)
            If CurrentProject.IsVS2015OrGreater Then ReplaceVBStringInterpolation(text, Me)
            m_Lines = New ArrayList(Split(text, vbCrLf))
        End If
        If ApplicationSettings.HasVBStringReplacements Then
            DoVBStringReplacements(m_Lines)
        End If
    End Sub

#End Region

#Region "Identity"

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal value As VBProjectFile)
            m_Project = value
        End Set
    End Property

    ''' <summary>
    ''' The file name relative to the project folder; a file outside it keeps its full name.
    ''' </summary>
    Public Function RelativeFileName() As String
        If m_Project Is Nothing OrElse m_Project.Directory Is Nothing OrElse m_Project.Directory = "" Then Return FileNameWithoutDirectory
        Dim dir As String = m_Project.Directory
        If Right(dir, 1) <> "\" Then dir &= "\"
        If FileName.ToUpper.StartsWith(dir.ToUpper) Then Return Mid(FileName, dir.Length + 1)
        Return FileName
    End Function

    ''' <summary>
    ''' The C# file name relative to the target folder, e.g. "Form1.cs".
    ''' </summary>
    Public ReadOnly Property TargetFileName() As String
        Get
            If m_Project Is Nothing Then
                Return System.IO.Path.ChangeExtension(FileNameWithoutDirectory, ".cs")
            End If
            Return ModCommon.TargetCSharpFileName(RelativeFileName(), If(m_Project.Directory, ""))
        End Get
    End Property

    Public Overridable Function CompleteTargetFileName() As String
        If m_Project Is Nothing Then Return System.IO.Path.ChangeExtension(FileName, ".cs")
        Return m_Project.TargetDirectory & TargetFileName
    End Function

    Public Function CompleteVBFileName() As String
        Return FileName
    End Function

    Public Overridable Function IsMllVBFile() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The file's Option Infer line, else the project's setting; a file outside a project (a
    ''' snippet) infers.
    ''' </summary>
    Public Overridable Function OptionInfer() As Boolean
        If OptionInferLine IsNot Nothing Then Return OptionInferLine.IsOn
        If m_Project Is Nothing Then Return True
        Return m_Project.OptionInfer
    End Function

    ''' <summary>
    ''' Problems are not reported for files the designer generates.
    ''' </summary>
    Public Function ShouldGenerateProblemsForFile() As Boolean
        If IsGFile Then Return False
        Dim n As String = FileNameWithoutDirectory.ToUpper
        If n Like "*.DESIGNER.VB" OrElse n Like "*.G.VB" OrElse n Like "*.G.I.VB" Then Return False
        Return True
    End Function

#End Region

#Region "Parsing"

    ''' <summary>
    ''' Joins continued lines and splits compound lines (":"), label lines and single-line Ifs,
    ''' then makes the physical and logical lines.
    ''' </summary>
    Public Sub Parse()
        If IsParsed Then Return
        If m_Lines Is Nothing Then ReadFile()
        ' the lambdas' own files first: their tokens go into this file's lines
        For Each t As MultiLineLambdaToken In MultiLineLambdaTokens
            If t.VbFile Is Nothing Then Continue For
            If t.VbFile.Project Is Nothing Then t.VbFile.Project = m_Project
            t.VbFile.Parse()
        Next
        Dim cls As New CompoundLineSplitter(Me)
        cls.SplitLines()
        Dim lls As New LabelLineSplitter(Me)
        lls.SplitLines()
        Dim its As New IfThenElseSplitter(Me)
        its.SplitLines()
        ParseLines()
        IsParsed = True
    End Sub

    ''' <summary>
    ''' One PhysicalLine per line (numbered from 1), all made before any is parsed, since parsing
    ''' looks at the next and previous lines.
    ''' </summary>
    Public Sub ParseLines(Optional ByVal raiseErrorEvents As Boolean = True)
        PhysicalLines = New PhysicalLineCollection
        LogicalLines = New LogicalLineCollection
        If m_Lines Is Nothing Then Return
        PhysicalLine.InitializeSharedVariables()
        Dim n As Integer = LinesCount()
        For i As Integer = 0 To n - 1
            Dim continuations As ArrayList = Nothing
            If Not m_LineContinuations.TryGetValue(i + 1, continuations) Then continuations = New ArrayList
            PhysicalLines.Add(New PhysicalLine(Lines(i), i + 1, Me, continuations, i = n - 1))
        Next
        For Each pl As PhysicalLine In PhysicalLines.Contents
            pl.Parse(raiseErrorEvents)
        Next
    End Sub

    ''' <summary>
    ''' Records that line destLine (1-based, after joining) had a "_" continuation at column col.
    ''' </summary>
    Public Sub SaveLineContinuation(ByVal destLine As Integer, ByVal col As Integer)
        Dim cols As ArrayList = Nothing
        If Not m_LineContinuations.TryGetValue(destLine, cols) Then
            cols = New ArrayList
            m_LineContinuations.Add(destLine, cols)
        End If
        cols.Add(col)
    End Sub

#End Region

#Region "Multi-line lambdas"

    Private Shared ReadOnly LambdaStart As New System.Text.RegularExpressions.Regex("\b(?:(?:Async|Iterator)\s+)?(?:Function|Sub)\s*\(", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    Private Shared ReadOnly LambdaEnd As New System.Text.RegularExpressions.Regex("^\s*End\s+(?:Function|Sub)\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    Private Shared ReadOnly AsClause As New System.Text.RegularExpressions.Regex("^As\s+[\w.\s,()]+$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    ''' <summary>
    ''' Cuts each multi-line lambda ("Function(x)" ending its line, up to its "End Function") out of
    ''' the text into an MllVbFile of its own, leaves "$_MLL&lt;n&gt;_" in its place and adds the n-th
    ''' MultiLineLambdaToken, which PhysicalLine puts where the marker is.
    ''' </summary>
    Public Sub ReplaceMultiLineLambdasWithTokens(ByRef text As String)
        Dim lines() As String = Split(text, vbCrLf)
        Dim result As New List(Of String)
        Dim i As Integer = 0
        While i < lines.Length
            Dim startCol As Integer = MultiLineLambdaStart(lines(i))
            Dim endLine As Integer = -1
            Dim endCol As Integer = -1
            If startCol >= 0 Then
                Dim depth As Integer = 1
                For j As Integer = i + 1 To lines.Length - 1
                    Dim m As System.Text.RegularExpressions.Match = LambdaEnd.Match(CodeOnly(lines(j)))
                    If m.Success Then
                        depth -= 1
                        If depth = 0 Then
                            endLine = j
                            endCol = m.Index + m.Length
                            Exit For
                        End If
                    ElseIf MultiLineLambdaStart(lines(j)) >= 0 Then
                        depth += 1
                    End If
                Next
            End If
            If endLine < 0 Then
                result.Add(lines(i))
                i += 1
                Continue While
            End If
            Dim body As New List(Of String)
            body.Add(lines(i).Substring(startCol))
            For k As Integer = i + 1 To endLine - 1
                body.Add(lines(k))
            Next
            body.Add(lines(endLine).Substring(0, endCol))
            Dim lambdaText As String = String.Join(vbCrLf, body)
            Dim n As Integer = MultiLineLambdaTokens.Count
            MultiLineLambdaTokens.Add(New MultiLineLambdaToken(New MllVbFile(lambdaText, Me), lambdaText))
            ' the statement goes on after "End Function" on the line where the lambda started;
            ' PhysicalLine reads the marker with one character (here a space) after it
            lines(endLine) = lines(i).Substring(0, startCol) & "$_MLL" & n & "_ " & lines(endLine).Substring(endCol)
            i = endLine
        End While
        text = String.Join(vbCrLf, result)
    End Sub

    ''' <summary>
    ''' Column where a lambda header that ends its line starts ("Function(x)" or
    ''' "Sub(x) As T" with nothing after it), -1 when the line has none.
    ''' </summary>
    Private Shared Function MultiLineLambdaStart(ByVal line As String) As Integer
        Dim code As String = CodeOnly(line)
        For Each m As System.Text.RegularExpressions.Match In LambdaStart.Matches(code)
            Dim depth As Integer = 0
            For p As Integer = m.Index + m.Length - 1 To code.Length - 1
                If code.Chars(p) = "("c Then depth += 1
                If code.Chars(p) = ")"c Then
                    depth -= 1
                    If depth = 0 Then
                        Dim rest As String = code.Substring(p + 1).Trim
                        If rest = "" OrElse AsClause.IsMatch(rest) Then Return m.Index
                        Exit For
                    End If
                End If
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The line with the insides of string literals blanked and any comment cut off, so that
    ''' columns still match the line.
    ''' </summary>
    Private Shared Function CodeOnly(ByVal line As String) As String
        Dim sb As New StringBuilder(line.Length)
        Dim inString As Boolean = False
        For Each c As Char In line
            If c = """"c Then
                inString = Not inString
                sb.Append(c)
            ElseIf inString Then
                sb.Append(" "c)
            ElseIf c = "'"c Then
                Exit For
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString
    End Function

#End Region

#Region "Line collections"

    ''' <summary>
    ''' Every logical line in file order, nested lines after their parent.
    ''' </summary>
    Public Function AllLogicalLines() As LogicalLineCollection
        Dim rv As New LogicalLineCollection
        For Each l As LogicalLine In LogicalLines.Contents
            rv.Add(l.AllLogicalLines)
        Next
        Return rv
    End Function

    Private Function AllLinesWhere(ByVal test As Func(Of LogicalLine, Boolean)) As LogicalLineCollection
        Dim rv As New LogicalLineCollection
        For Each l As LogicalLine In AllLogicalLines().Contents
            If test(l) Then rv.Add(l)
        Next
        Return rv
    End Function

    Public Function FunctionLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.IsFunctionLine)
    End Function

    Public Function PropertyGetLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.IsPropertyGetLine)
    End Function

    Public Function AllRoutineLineAbstractLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.IsRoutineLineAbstract)
    End Function

    Public Function AllEventLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.IsEventLine)
    End Function

    Public Function AllAttributeLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.IsAttributeLine)
    End Function

    Public Function AllWithLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.IsWithLine)
    End Function

    Public Function AllModuleLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.IsModuleLine)
    End Function

    Public Function AllLinqQueryLines() As LogicalLineCollection
        Return AllLinesWhere(Function(l) l.ContainsLinqQueryExpression)
    End Function

    Public Function AllLogicalTokensOfType(ByVal type As System.Type) As TokenCollection
        Dim tc As New TokenCollection
        For Each l As LogicalLine In AllLogicalLines().Contents
            For Each t As Token In l.Tokens.Contents
                If t.GetType Is type Then tc.Add(t)
            Next
        Next
        Return tc
    End Function

#End Region

#Region "Imports"

    ''' <summary>
    ''' The namespaces imported in this file (no aliases, no XML namespaces) and those the project
    ''' imports for every file.
    ''' </summary>
    Public Function AllImportDefinitions() As ArrayList
        Dim rv As New ArrayList
        For Each id As ImportDefinition In ImportDefinitions.Contents
            If id.IsXMLNamespace OrElse id.AliasName IsNot Nothing Then Continue For
            If id.TypeNameString <> "" AndAlso Not rv.Contains(id.TypeNameString) Then rv.Add(id.TypeNameString)
        Next
        If m_Project IsNot Nothing AndAlso m_Project.ImportDefinitions IsNot Nothing Then
            For Each s As String In m_Project.ImportDefinitions.Values
                If Not rv.Contains(s) Then rv.Add(s)
            Next
        End If
        Return rv
    End Function

    ''' <summary>
    ''' An imported name that is neither a namespace declared in the project (under its root
    ''' namespace or not), nor a namespace or type of a referenced assembly, nor a namespace of the
    ''' framework the converter runs on. While a reference cannot be read nothing can be told, and
    ''' the name counts as valid.
    ''' </summary>
    Public Function IsInvalidNamespace(ByVal name As String) As Boolean
        If name Is Nothing OrElse name = "" OrElse m_Project Is Nothing Then Return False
        Dim p As VBProjectFile = m_Project
        If p.Namespaces(name) Then Return False
        If p.RootNamespace <> "" Then
            If String.Compare(name, p.RootNamespace, True) = 0 Then Return False
            If name.ToUpper.StartsWith(p.RootNamespace.ToUpper & ".") AndAlso p.Namespaces(Mid(name, p.RootNamespace.Length + 2)) Then Return False
        End If
        For Each ar As AssemblyReference In p.References.Contents
            If ar(True) Is Nothing Then Return False
        Next
        If p.References.Namespaces.ContainsKey(name.ToUpper) Then Return False
        If FrameworkNamespaces().Contains(name.ToUpper) Then Return False
        If p.References.DefinitionForType(name) IsNot Nothing Then Return False
        Return True
    End Function

    Private Shared s_FrameworkNamespaces As HashSet(Of String)

    Private Shared Function FrameworkNamespaces() As HashSet(Of String)
        If s_FrameworkNamespaces IsNot Nothing Then Return s_FrameworkNamespaces
        Dim names As New HashSet(Of String)
        For Each a As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Try
                For Each t As System.Type In a.GetExportedTypes()
                    If t.Namespace IsNot Nothing Then names.Add(t.Namespace.ToUpper)
                Next
            Catch ex As Exception
                ' dynamic or unloadable assemblies have nothing to add
            End Try
        Next
        s_FrameworkNamespaces = names
        Return names
    End Function

    ''' <summary>
    ''' Drops the longest namespace prefix that the file imports: with System.Drawing imported,
    ''' "System.Drawing.Size.Empty" becomes "Size.Empty".
    ''' </summary>
    Public Function RemoveUnnecessaryQualifiers(ByVal s As String) As String
        Dim best As String = ""
        For Each imp As String In AllImportDefinitions()
            If imp.Length > best.Length AndAlso s.StartsWith(imp & ".") Then best = imp
        Next
        If best = "" Then Return s
        Return Mid(s, best.Length + 2)
    End Function

#End Region

#Region "Pre-conversion steps"

    ''' <summary>
    ''' A function (or property Get) whose name is assigned needs the returnValue variable unless
    ''' its only assignments are final statements, which become "return ...", and the name is not
    ''' read elsewhere in the routine.
    ''' </summary>
    Public Sub SetGenerateReturnVariable()
        For Each l As LogicalLine In AllLogicalLines().Contents
            If l.IsFunctionLine Then
                Dim f As FunctionLine = CType(l, FunctionLine)
                If f.GenerateReturnVariable AndAlso f.Name IsNot Nothing Then
                    f.GenerationNecessary = ReturnVariableNeeded(f, f.Name.Value)
                End If
            ElseIf l.IsPropertyGetLine Then
                Dim pgl As PropertyGetLine = CType(l, PropertyGetLine)
                If pgl.GenerateReturnVariable AndAlso pgl.ContainingPropertyLine IsNot Nothing AndAlso pgl.ContainingPropertyLine.Name IsNot Nothing Then
                    pgl.GenerationNecessary = ReturnVariableNeeded(pgl, pgl.ContainingPropertyLine.Name.Value)
                End If
            End If
        Next
    End Sub

    Private Function ReturnVariableNeeded(ByVal routine As AggregateLogicalLine, ByVal name As String) As Boolean
        For Each l As LogicalLine In routine.AllLogicalLines.Contents
            If l Is routine Then Continue For
            Dim finalAssignment As AssignmentLine = Nothing
            If l.IsAssignmentLine Then
                Dim a As AssignmentLine = CType(l, AssignmentLine)
                If a.IsFunctionNameAssignment OrElse a.IsPropertyNameAssignment Then
                    If Not l.IsFinalStatementInRoutine Then Return True
                    finalAssignment = a
                End If
            End If
            For Each t As Token In l.IdentifierReferenceTokens.Contents
                If finalAssignment IsNot Nothing AndAlso t Is finalAssignment.LeftSideTokens.FirstLogicalToken Then Continue For
                Dim v As String = t.Value
                If v Is Nothing Then Continue For
                If String.Compare(v, "returnValue", False) = 0 OrElse String.Compare(v, name, True) = 0 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Marks the lines inside "#If False Then" (up to its #Else, #ElseIf or #End If) as dead; they
    ''' are written commented out.
    ''' </summary>
    Public Sub MarkDeadCode()
        Dim deadDepth As Integer = 0
        For Each l As LogicalLine In AllLogicalLines().Contents
            If deadDepth > 0 Then
                If TypeOf l Is ConditionalIfThenLine Then
                    deadDepth += 1
                    l.IsDead = True
                ElseIf TypeOf l Is ConditionalEndIfLine Then
                    deadDepth -= 1
                    If deadDepth > 0 Then l.IsDead = True
                ElseIf (TypeOf l Is ConditionalElseLine OrElse TypeOf l Is ConditionalElseIfLine) AndAlso deadDepth = 1 Then
                    deadDepth = 0
                Else
                    l.IsDead = True
                End If
            ElseIf TypeOf l Is ConditionalIfThenLine Then
                Dim e As ConstantLogicalTokenCollection = CType(l, ConditionalIfThenLine).Expression
                If e IsNot Nothing Then
                    Dim cond As String = Trim(e.ToVB).ToUpper
                    If cond = "FALSE" OrElse cond = "0" Then deadDepth = 1
                End If
            End If
        Next
    End Sub

    Public Overrides Sub InsertVBCodeProblems()
        For Each l As LogicalLine In AllLogicalLines().Contents
            l.InsertVBCodeProblems()
        Next
    End Sub

#End Region

#Region "Conversion"

    ''' <summary>
    ''' Makes the target lines: the usings the file's lines asked for, then each logical line's C#
    ''' (dead lines as comments) with the try/catch of On Error GoTo ranges around their lines. VB
    ''' puts the file's declarations in the project's root namespace: C# gets it around them.
    ''' </summary>
    Public Sub ConvertToTargetLanguage()
        TargetLines = New TargetLineCollection
        AddRequiredUsings()
        Dim inRootNamespace As Boolean = False
        For Each l As LogicalLine In AllLogicalLines().Contents
            If Not inRootNamespace AndAlso m_Project IsNot Nothing AndAlso m_Project.RootNamespace <> "" AndAlso IsRootNamespaceMember(l) Then
                TargetLines.Add("namespace " & m_Project.RootNamespace & vbCrLf & "{")
                inRootNamespace = True
            End If
            l.TargetLines.Contents.Clear()
            Dim ranges As ArrayList = Nothing
            Dim rl As RoutineLineAbstract = l.ContainingRoutineLine()
            If rl IsNot Nothing Then ranges = rl.OnErrorLineRanges
            If ranges IsNot Nothing Then
                For Each r As OnErrorLineRange In ranges
                    If r.BeginningLine Is l AndAlso Not r.IsUnconvertable Then r.AddStartOfTryBlockToTargetLines()
                Next
            End If
            If l.IsInInlinedErrorHandler Then
                ' written inside the catch block of its range
            ElseIf l.IsDead Then
                TargetLines.Add("//" & Trim(l.Text), l)
            Else
                Dim text As String = l.ToTargetLanguageComplete()
                If text <> "" OrElse (l.IsBlankLine AndAlso l.ShouldConvertToTargetLanguage) Then TargetLines.Add(text, l)
            End If
            If ranges IsNot Nothing Then
                For Each r As OnErrorLineRange In ranges
                    If r.EndingLine Is l AndAlso Not r.IsUnconvertable Then r.AddCatchBlockToTargetLines()
                Next
            End If
        Next
        If inRootNamespace Then TargetLines.Add("}")
        TargetLines.SetPrevNext()
    End Sub

    ''' <summary>
    ''' A namespace, type, module or delegate, or an attribute line of one; assembly attributes and
    ''' a script's routines stay outside the namespace.
    ''' </summary>
    Private Shared Function IsRootNamespaceMember(ByVal l As LogicalLine) As Boolean
        If l.IsAttributeLine Then Return l.SecondToken IsNot Nothing AndAlso l.SecondToken.ToTargetLanguage <> "assembly:" AndAlso l.SecondToken.ToTargetLanguage <> "Module:" AndAlso l.NextLogicalLine IsNot Nothing AndAlso IsRootNamespaceMember(l.NextLogicalLine)
        Return l.IsTypeLine OrElse l.IsModuleLine OrElse l.IsInterfaceLine OrElse l.IsEnumLine OrElse l.IsDelegateLine
    End Function

    ''' <summary>
    ''' C# has no project-wide imports and no Imports lines of its own: every file starts with the
    ''' usings of the project's imports, of its Imports lines (each tied to its line), of imports
    ''' the converter added, and of the namespaces its lines need.
    ''' </summary>
    Private Sub AddRequiredUsings()
        Dim emitted As New ArrayList
        If m_Project IsNot Nothing AndAlso m_Project.ImportDefinitions IsNot Nothing Then
            For Each ns As String In m_Project.ImportDefinitions.Values
                AddUsing(ns, emitted)
            Next
        End If
        For Each id As ImportDefinition In ImportDefinitions.Contents
            If id.AliasName Is Nothing AndAlso emitted.Contains(id.TypeNameString) Then Continue For
            Dim u As String = id.ToTargetLanguage()
            If u = "" Then Continue For
            TargetLines.Add(u, id.Line)
            emitted.Add(id.TypeNameString)
        Next
        If NeedsCompilerServices Then AddUsing("Microsoft.VisualBasic.CompilerServices", emitted)
        If NeedsInteropServices Then AddUsing("System.Runtime.InteropServices", emitted)
        If NeedsWindowsForms Then AddUsing("System.Windows.Forms", emitted)
        If NeedsThreading Then AddUsing("System.Threading", emitted)
    End Sub

    Private Sub AddUsing(ByVal ns As String, ByVal emitted As ArrayList)
        If emitted.Contains(ns) Then Return
        TargetLines.Add("using " & ns & ";")
        emitted.Add(ns)
    End Sub

    ''' <summary>
    ''' Converts the file and writes its target file.
    ''' </summary>
    Public Sub ConvertToTargetLanguageComplete()
        Try
            ConvertToTargetLanguage()
            RewriteTargetLines()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the target lines, following their NextTargetLine links, one per text line.
    ''' </summary>
    Public Sub WriteTargetLinesTo(ByVal sb As StringBuilder)
        Dim t As TargetLine = CType(TargetLines.First, TargetLine)
        While t IsNot Nothing
            sb.Append(t.Text)
            sb.Append(vbCrLf)
            t = CType(t.NextTargetLine, TargetLine)
        End While
    End Sub

    ''' <summary>
    ''' Writes the target lines to CompleteTargetFileName.
    ''' </summary>
    Public Sub RewriteTargetLines()
        Try
            Dim sb As New StringBuilder
            WriteTargetLinesTo(sb)
            Dim result As String = sb.ToString
            If HasStringInterpolation AndAlso CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
                result = ConvertStringInterpolation(result)
            End If
            Dim w As System.IO.StreamWriter = NewStreamWriter(CompleteTargetFileName(), m_Project)
            If w Is Nothing Then Return
            w.Write(result)
            w.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes "vbLine,csLine" for each target line of each logical line to the file's
    ''' cross-reference file, which the results form reads.
    ''' </summary>
    Public Sub CreateLineCrossReferenceFile()
        Try
            Dim sb As New StringBuilder
            For Each l As LogicalLine In AllLogicalLines().Contents
                Dim vbLine As Integer = l.OriginalLineNumber()
                For Each t As TargetLine In l.TargetLines.Contents
                    sb.Append(vbLine & "," & t.LineNumber & vbNewLine)
                Next
            Next
            Dim w As System.IO.StreamWriter = NewStreamWriter(LineCrossReferenceFileName(Id), m_Project)
            If w Is Nothing Then Return
            w.Write(sb.ToString)
            w.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Results"

    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If m_CompilerErrors Is Nothing Then m_CompilerErrors = New CompilerErrorCollection
            Return m_CompilerErrors
        End Get
        Set(ByVal value As CompilerErrorCollection)
            m_CompilerErrors = value
        End Set
    End Property

    Public Function NbrTargetLines() As Integer
        Return TargetLines.ContentsCount()
    End Function

    ''' <summary>
    ''' Lines with compiler errors (warnings too, unless ignoreWarnings), a line with several
    ''' errors counted once.
    ''' </summary>
    Public Function NbrTargetLinesInError(Optional ByVal ignoreWarnings As Boolean = False) As Integer
        Dim lines As New HashSet(Of Integer)
        For Each e As CSharpCompilerError In CompilerErrors.Contents
            If Not (ignoreWarnings AndAlso e.CompilerError.IsWarning) Then lines.Add(e.CompilerError.Line)
        Next
        Return lines.Count
    End Function

    Public Function NbrCompilerErrors() As Integer
        If m_Project Is Nothing Then Return CompilerErrors.ContentsCount
        Return GetNbrCompilerErrorsForFile(Id, m_Project.Id)
    End Function

    Public Function NbrNotes() As Integer
        If m_Project Is Nothing Then Return 0
        Return GetNbrNotesForFile(m_Project.Id, Id)
    End Function

    Public Function NbrProblems() As Integer
        If m_Project Is Nothing Then Return 0
        Return GetNbrProblemsForFile(m_Project.Id, Id)
    End Function

    ''' <summary>
    ''' Share of target lines without errors, 0 when there are none.
    ''' </summary>
    Public Function PctAccurate() As Double
        Dim n As Integer = NbrTargetLines()
        If n = 0 Then Return 0
        Return (n - NbrTargetLinesInError()) / n
    End Function

    ''' <summary>
    ''' The identifier references of the file that were not resolved to a definition.
    ''' </summary>
    Public Function ResolutionErrors() As ArrayList
        Dim rv As New ArrayList
        For Each l As LogicalLine In AllLogicalLines().Contents
            For Each t As Token In l.IdentifierReferenceTokens.Contents
                If t.IsIdentifierReferenceToken AndAlso CType(t, IdentifierReferenceToken).Definition Is Nothing Then rv.Add(t)
            Next
        Next
        Return rv
    End Function

#End Region

End Class
