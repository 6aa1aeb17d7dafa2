Option Strict Off

''' <summary>
''' Base of every classified source line. A line is first built as an UndefinedLine while its
''' physical line is tokenized; the classifier then builds the typed line from it, which takes over
''' the file, tokens, parent and links and runs its own Parse. Lines form a chain through
''' Previous/NextLogicalLine and a tree through Parent and AggregateLogicalLine.LogicalLines.
''' </summary>
Public MustInherit Class LogicalLine
    Inherits LineAbstract

#Region "Fields"
    Private m_Parent As AggregateLogicalLine
    Private m_PreviousLogicalLine As LogicalLine
    Private m_NextLogicalLine As LogicalLine
    Public PhysicalLine As PhysicalLine
    Private m_LineNumber As Integer

    ''' <summary>
    ''' Token kinds seen while the line was tokenized, in order; read by the native line classifier.
    ''' </summary>
    Public TokenTypes() As Global.vbtocs.TokenTypes = New Global.vbtocs.TokenTypes() {}
    Public NbrTokenTypes As Integer
    Public LineType As LineTypes = LineTypes.UNDEFINED_LINE

    Public IsDead As Boolean
    Protected _Reconverting As Boolean
    Public ShouldIgnore As Boolean
    Public ParseError As Boolean
    Public HasWithToken As Boolean
    Public IsInInlinedErrorHandler As Boolean
    Public VBCompilerErrors As ArrayList
    Public TargetLineNbr As Integer
    Public MllFile As MllVbFile

    Private m_Modifiers As ModifierTokenCollection
    Private m_Attributes As AttributeTokenCollection
    Private m_TargetLines As TargetLineCollection
    Private m_TempVariableLines As ArrayList
    Private m_PostTempVariableLines As ArrayList
#End Region

#Region "Construction"
    Protected Sub New()
    End Sub

    Protected Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile)
        Me.PhysicalLine = physicalLine
        If physicalLine IsNot Nothing Then m_LineNumber = physicalLine.LineNumber
    End Sub

    ''' <summary>
    ''' Takes the place of the undefined line: same file, tokens, parent, chain links and native
    ''' classification state, then parses the tokens into this line's parts.
    ''' </summary>
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul.File)
        PhysicalLine = ul.PhysicalLine
        m_LineNumber = ul.LineNumber
        m_tokens = ul.Tokens
        m_tokens.Line = Me
        m_Parent = ul.Parent
        PreviousLogicalLine = ul.PreviousLogicalLine
        If PreviousLogicalLine IsNot Nothing AndAlso PreviousLogicalLine.NextLogicalLine Is ul Then PreviousLogicalLine.NextLogicalLine = Me
        NextLogicalLine = ul.NextLogicalLine
        If NextLogicalLine IsNot Nothing AndAlso NextLogicalLine.PreviousLogicalLine Is ul Then NextLogicalLine.PreviousLogicalLine = Me
        TokenTypes = ul.TokenTypes
        NbrTokenTypes = ul.NbrTokenTypes
        LineType = ul.LineType
        HasWithToken = ul.HasWithToken
        MllFile = ul.MllFile
        Try
            ParseError = Not Parse()
        Catch ex As Exception
            ParseError = True
            HandleException(ex)
        End Try
    End Sub

    Protected Overrides Sub InitializeTokens()
        m_tokens = New LogicalLineTokenCollection(Me)
    End Sub

    Public Overrides Property Tokens() As LineTokenCollection
        Get
            If m_tokens Is Nothing Then InitializeTokens()
            Return m_tokens
        End Get
        Set(ByVal value As LineTokenCollection)
            m_tokens = value
        End Set
    End Property

    ''' <summary>
    ''' Splits the tokens into the line's parts. A line with no parts of its own has nothing to do.
    ''' </summary>
    Protected Overridable Function Parse() As Boolean
        Return True
    End Function
#End Region

#Region "Tree and chain"
    ''' <summary>
    ''' A line is its own logical line (tokens and definitions answer the same question).
    ''' </summary>
    Public Function LogicalLine() As LogicalLine
        Return Me
    End Function

    ''' <summary>
    ''' True while the line is being converted again after a compiler fix.
    ''' </summary>
    Public Property IsReconverting() As Boolean
        Get
            Return _Reconverting
        End Get
        Set(ByVal value As Boolean)
            _Reconverting = value
        End Set
    End Property

    Public Property PreviousLogicalLine() As LogicalLine
        Get
            Return m_PreviousLogicalLine
        End Get
        Set(ByVal value As LogicalLine)
            m_PreviousLogicalLine = value
        End Set
    End Property

    Public Property NextLogicalLine() As LogicalLine
        Get
            Return m_NextLogicalLine
        End Get
        Set(ByVal value As LogicalLine)
            m_NextLogicalLine = value
        End Set
    End Property

    Public Property Parent() As AggregateLogicalLine
        Get
            Return m_Parent
        End Get
        Set(ByVal value As AggregateLogicalLine)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' The parent, skipping #Region blocks, which nest lines without giving them a scope.
    ''' </summary>
    Public Function SignificantParent() As AggregateLogicalLine
        Dim p As AggregateLogicalLine = Parent
        Do While p IsNot Nothing AndAlso p.IsRegionLine
            p = p.Parent
        Loop
        Return p
    End Function

    Public Function NextSigificantLine() As LogicalLine
        Dim l As LogicalLine = NextLogicalLine
        Do While l IsNot Nothing AndAlso Not l.IsSignificant
            l = l.NextLogicalLine
        Loop
        Return l
    End Function

    Public Function PreviousSigificantLine() As LogicalLine
        Dim l As LogicalLine = PreviousLogicalLine
        Do While l IsNot Nothing AndAlso Not l.IsSignificant
            l = l.PreviousLogicalLine
        Loop
        Return l
    End Function

    ''' <summary>
    ''' The enclosing lines from the parent outward.
    ''' </summary>
    Public Function ContainingLines() As LogicalLine()
        Dim c As New List(Of LogicalLine)
        Dim p As AggregateLogicalLine = Parent
        Do While p IsNot Nothing
            c.Add(p)
            p = p.Parent
        Loop
        Return c.ToArray
    End Function

    Public Function IsInContainingLines(ByVal l As LogicalLine) As Boolean
        If l Is Nothing Then Return False
        Return Array.IndexOf(ContainingLines(), l) >= 0
    End Function

    ''' <summary>
    ''' True when an enclosing named block (routine, class, ...) has the given name.
    ''' </summary>
    Public Function ParentLinesContainName(ByVal name As String) As Boolean
        For Each l As LogicalLine In ContainingLines()
            If l.IsNamedAggregateLogicalLine Then
                Dim n As AggregateNameToken = CType(l, NamedAggregrateLogicalLine).Name
                If n IsNot Nothing AndAlso String.Compare(n.Value, name, True) = 0 Then Return True
            End If
        Next
        Return False
    End Function

    Public Overridable ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Dim c As New LogicalLineCollection
            c.Add(Me)
            Return c
        End Get
    End Property

    Public Overridable Function AllSubLines() As LogicalLineCollection
        Dim c As New LogicalLineCollection
        If IsSubLine() Then c.Add(Me)
        Return c
    End Function

    ''' <summary>
    ''' This line's own tokens of exactly the given type.
    ''' </summary>
    Public ReadOnly Property Item(ByVal type As Type) As TokenCollection
        Get
            Return MyBase.AllTokensOfType(type)
        End Get
    End Property

    ''' <summary>
    ''' Members declared directly in an interface have no bodies.
    ''' </summary>
    Public Function IsInterfaceMemberLine() As Boolean
        Dim p As AggregateLogicalLine = SignificantParent()
        Return p IsNot Nothing AndAlso p.IsInterfaceLine
    End Function

    Public ReadOnly Property InEnum() As Boolean
        Get
            Dim p As AggregateLogicalLine = SignificantParent()
            Return p IsNot Nothing AndAlso p.IsEnumLine
        End Get
    End Property
#End Region

#Region "Containing lines"
    Private Function ContainingLineOfType(ByVal t As Type, Optional ByVal stopAt As LogicalLine = Nothing) As LogicalLine
        Dim p As AggregateLogicalLine = Parent
        Do While p IsNot Nothing AndAlso p IsNot stopAt
            If t.IsInstanceOfType(p) Then Return p
            p = p.Parent
        Loop
        Return Nothing
    End Function

    Public Function ContainingRoutineLine() As RoutineLineAbstract
        Return ContainingLineOfType(GetType(RoutineLineAbstract))
    End Function

    ''' <summary>
    ''' The nearest enclosing class; the search stops (and gives Nothing) at stopAt.
    ''' </summary>
    Public Function ContainingClassLine(Optional ByVal stopAt As LogicalLine = Nothing) As ClassLine
        Return ContainingLineOfType(GetType(ClassLine), stopAt)
    End Function

    Public Function ContainingInterfaceLine() As InterfaceLine
        Return ContainingLineOfType(GetType(InterfaceLine))
    End Function

    Public Function ContainingPropertyLine() As PropertyLine
        Return ContainingLineOfType(GetType(PropertyLine))
    End Function

    Public Function ContainingPropertyGetLine() As PropertyGetLine
        Return ContainingLineOfType(GetType(PropertyGetLine))
    End Function

    Public Function ContainingPropertySetLine() As PropertySetLine
        Return ContainingLineOfType(GetType(PropertySetLine))
    End Function

    Public Function ContainingModuleLine() As ModuleLine
        Return ContainingLineOfType(GetType(ModuleLine))
    End Function

    ''' <summary>
    ''' The nearest enclosing class or structure (a Namespace line is a TypeLine too, but no type).
    ''' </summary>
    Public Function ContainingTypeLine() As TypeLine
        Dim p As AggregateLogicalLine = Parent
        Do While p IsNot Nothing
            If p.IsTypeLine AndAlso Not p.IsNamespaceLine Then Return p
            p = p.Parent
        Loop
        Return Nothing
    End Function

    Public Function ContainingStructureLine() As StructureLine
        Return ContainingLineOfType(GetType(StructureLine))
    End Function

    Public Function ContainingEnumLine() As EnumLine
        Return ContainingLineOfType(GetType(EnumLine))
    End Function

    Public Function ContainingSelectLine() As SelectLine
        Return ContainingLineOfType(GetType(SelectLine))
    End Function

    Public Function ContainingWithLine() As WithLine
        Return ContainingLineOfType(GetType(WithLine))
    End Function

    Public Function ContainingForEachLine() As ForEachLine
        Return ContainingLineOfType(GetType(ForEachLine))
    End Function

    Public Function ContainingCustomAddRemoveHandlerLine() As CustomAddRemoveHandlerLine
        Return ContainingLineOfType(GetType(CustomAddRemoveHandlerLine))
    End Function

    Public Function ContainingNamedAggregateLogicalLine() As NamedAggregrateLogicalLine
        Return ContainingLineOfType(GetType(NamedAggregrateLogicalLine))
    End Function

    ''' <summary>
    ''' The enclosing Function or Property Get, the blocks whose value is returned.
    ''' </summary>
    Public Function ContainingFunctionOrPropertyGetLine() As AggregateLogicalLine
        Dim p As AggregateLogicalLine = Parent
        Do While p IsNot Nothing
            If p.IsFunctionLine OrElse p.IsPropertyGetLine Then Return p
            p = p.Parent
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' The enclosing Namespace lines, innermost first.
    ''' </summary>
    Public Function ContainingNamespaceLines() As LogicalLineCollection
        Dim c As New LogicalLineCollection
        Dim p As AggregateLogicalLine = Parent
        Do While p IsNot Nothing
            If p.IsNamespaceLine Then c.Add(p)
            p = p.Parent
        Loop
        Return c
    End Function

    ''' <summary>
    ''' The dotted name of the enclosing namespaces, outermost first ("" outside any namespace).
    ''' </summary>
    Public Function CurrentNamespace() As String
        Dim s As String = ""
        For Each n As NamespaceLine In ContainingNamespaceLines.Contents
            If n.Name Is Nothing Then Continue For
            If s = "" Then
                s = n.Name.Value
            Else
                s = n.Name.Value & "." & s
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' The project's entries (lines, classes, modules) for each enclosing namespace, innermost
    ''' first.
    ''' </summary>
    Public Function ContainingNamespaces() As List(Of NamespaceLineCollection)
        Dim result As New List(Of NamespaceLineCollection)
        If File Is Nothing OrElse File.Project Is Nothing Then Return result
        Dim ns As String = CurrentNamespace()
        Do While ns <> ""
            Dim nlc As NamespaceLineCollection = CType(Project.Namespaces.Item(ns), NamespaceLineCollection)
            If nlc IsNot Nothing Then result.Add(nlc)
            Dim i As Integer = ns.LastIndexOf("."c)
            If i < 0 Then Exit Do
            ns = ns.Substring(0, i)
        Loop
        Return result
    End Function

    ''' <summary>
    ''' The project's entry for the innermost enclosing namespace, or Nothing outside any.
    ''' </summary>
    Public Function NamespaceDefinition() As NamespaceLineCollection
        Dim ns As String = CurrentNamespace()
        If ns = "" OrElse File Is Nothing OrElse File.Project Is Nothing Then Return Nothing
        Return CType(Project.Namespaces.Item(ns), NamespaceLineCollection)
    End Function

    Private Function QualifiedName(ByVal includeModules As Boolean) As String
        Dim names As New List(Of String)
        Dim l As LogicalLine = Me
        If Not IsNamedAggregateLogicalLine() Then l = Parent
        Do While l IsNot Nothing
            If l.IsNamespaceLine OrElse l.IsTypeLine OrElse l.IsInterfaceLine OrElse l.IsEnumLine OrElse
               (l.IsModuleLine AndAlso includeModules) OrElse (l Is Me AndAlso l.IsNamedAggregateLogicalLine) Then
                Dim n As AggregateNameToken = CType(l, NamedAggregrateLogicalLine).Name
                If n IsNot Nothing Then names.Insert(0, n.Value)
            End If
            l = l.Parent
        Loop
        Return String.Join(".", names.ToArray)
    End Function

    ''' <summary>
    ''' Dotted name of this named block (or, for other lines, of the enclosing type) through its
    ''' namespaces and types, modules included.
    ''' </summary>
    Public Function FullyQualifiedName() As String
        Return QualifiedName(True)
    End Function

    ''' <summary>
    ''' As FullyQualifiedName, without module names: module members are written into the namespace.
    ''' </summary>
    Public Function FullyQualifiedNameWithoutModule() As String
        Return QualifiedName(False)
    End Function
#End Region

#Region "Tokens"
    Public Function FirstToken() As Token
        Return Tokens.FirstToken
    End Function
    Public Function SecondToken() As Token
        Return Tokens.SecondToken
    End Function
    Public Function LastToken() As Token
        Return Tokens.LastToken
    End Function
    Public Function Token(ByVal i As Integer) As Token
        Return Tokens.Token(i)
    End Function
    Public Function FirstLogicalToken() As Token
        Return Tokens.FirstLogicalToken
    End Function
    Public Function SecondLogicalToken() As Token
        Return Tokens.SecondLogicalToken
    End Function
    Public Function ThirdLogicalToken() As Token
        Return Tokens.ThirdLogicalToken
    End Function
    Public Function FourthLogicalToken() As Token
        Return Tokens.FourthLogicalToken
    End Function
    Public Function FifthLogicalToken() As Token
        Return Tokens.FifthLogicalToken
    End Function
    Public Function LastLogicalToken() As Token
        Return Tokens.LastLogicalToken
    End Function
    Public Function LogicalTokenCount() As Integer
        Return Tokens.LogicalTokenCount
    End Function
    Public Function LastLogicalTokenIndex() As Integer
        Dim t As Token = LastLogicalToken()
        If t Is Nothing Then Return -1
        Return t.LogicalLineIndex
    End Function
    Public Function IndexOfFirstTokenType(ByVal tokenType As Type, Optional ByVal startIndex As Integer = -1) As Integer
        Return Tokens.IndexOfFirstTokenType(tokenType, startIndex)
    End Function
    Public Function IndexOfLastTokenType(ByVal tokenType As Type) As Integer
        Return Tokens.IndexOfLastTokenType(tokenType)
    End Function
    ''' <summary>
    ''' The line's identifier references, in order.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As TokenCollection
        Dim tc As New TokenCollection
        For Each t As Token In Tokens.Contents
            If t.IsIdentifierReferenceToken Then tc.Add(t)
        Next
        Return tc
    End Function

    ''' <summary>
    ''' Index of the As that follows the closing paren of the parameter list (or the name when
    ''' there are no parameters); -1 when there is none.
    ''' </summary>
    Public Function AsTokenIndex() As Integer
        Dim depth As Integer = 0
        Dim f As Token = FirstLogicalToken()
        Dim l As Token = LastLogicalToken()
        If f Is Nothing OrElse l Is Nothing Then Return -1
        For i As Integer = f.LogicalLineIndex To l.LogicalLineIndex
            Dim t As Token = Tokens.Contents(i)
            If t.IsLeftParenToken Then
                depth += 1
            ElseIf t.IsRightParenToken Then
                depth -= 1
            ElseIf depth = 0 AndAlso t.IsAsToken Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Range variables named by the LINQ clauses of the line.
    ''' </summary>
    Public Function RangeNameTokens() As TokenCollection
        Dim tc As New TokenCollection
        For Each t As Token In Tokens.Contents
            If TypeOf t Is RangeNameToken Then tc.Add(t)
        Next
        Return tc
    End Function

    ''' <summary>
    ''' True when a query (From or Aggregate) starts on the line.
    ''' </summary>
    Public Function ContainsLinqQueryExpression() As Boolean
        For Each t As Token In Tokens.Contents
            If t.IsLinqExpressionStartingToken Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The terms of this line's identifier references whose text is the given name (any case).
    ''' </summary>
    Public Function TermsNamed(ByVal name As String) As ArrayList
        Dim al As New ArrayList
        For Each t As Token In Tokens.Contents
            If t.IsIdentifierReferenceToken Then
                For Each tm As Term In CType(t, IdentifierReferenceToken).Terms.Contents
                    If String.Compare(tm.Term, name, True) = 0 Then al.Add(tm)
                Next
            End If
        Next
        Return al
    End Function

    Public Sub RemoveFromIdentifierReferenceTokens()
        For Each t As Token In Tokens.Contents
            If t.IsIdentifierReferenceToken Then t.RemoveFromIdentifierReferenceTokens()
        Next
    End Sub

    ''' <summary>
    ''' The first token of the given (next) line's text, classified as if it followed this line's
    ''' tokens: the word up to the first delimiter PhysicalLine splits at, or the delimiter itself.
    ''' The token is not added to the line.
    ''' </summary>
    Public Function FirstTokenOfNextLine(ByVal lineText As String) As Token
        If lineText Is Nothing Then Return Nothing
        Dim s As String = lineText.Trim
        If s = "" Then Return Nothing
        Dim n As Integer = 0
        Do While n < s.Length AndAlso (Array.IndexOf(ParseTokens, s.Chars(n)) < 0 OrElse Char.ToUpper(s.Chars(n)) = "R"c)
            n += 1
        Loop
        If n = 0 Then n = 1
        Dim u As New UndefinedToken(CType(Tokens, LogicalLineTokenCollection), Tokens.ContentsCount, s.Substring(0, n), False, 0)
        Return TokenClassifier.Classify2(u, Me)
    End Function

    ''' <summary>
    ''' Records the kind of a classified token for the native line classifier.
    ''' </summary>
    Public Sub AddTokenType(ByVal tokenType As Global.vbtocs.TokenTypes)
        If TokenTypes Is Nothing OrElse TokenTypes.Length <= NbrTokenTypes Then
            ReDim Preserve TokenTypes(NbrTokenTypes + 15)
        End If
        TokenTypes(NbrTokenTypes) = tokenType
        NbrTokenTypes += 1
    End Sub

    ''' <summary>
    ''' Leading attribute blocks on the line itself (Nothing when the line has none).
    ''' </summary>
    Public Property Attributes() As AttributeTokenCollection
        Get
            If m_Attributes Is Nothing AndAlso Tokens.ContentsCount > 0 AndAlso Tokens.FirstToken.IsAttributeStartToken Then
                Dim f As Token = FirstLogicalToken()
                Dim endIndex As Integer
                If f Is Nothing Then
                    endIndex = Tokens.ContentsCount - 1
                Else
                    endIndex = f.LogicalLineIndex - 1
                End If
                If endIndex >= 0 Then m_Attributes = New AttributeTokenCollection(Tokens, 0, endIndex)
            End If
            Return m_Attributes
        End Get
        Set(ByVal value As AttributeTokenCollection)
            m_Attributes = value
        End Set
    End Property

    ''' <summary>
    ''' The text of the line's comment, without the apostrophe ("" when it has none).
    ''' </summary>
    Public Function Comment() As String
        For i As Integer = Tokens.ContentsCount - 1 To 0 Step -1
            If Tokens.Contents(i).IsCommentToken Then Return Tokens.Contents(i).Value
        Next
        Return ""
    End Function
#End Region

#Region "Source position"
    Public Property LineNumber() As Integer
        Get
            Return m_LineNumber
        End Get
        Set(ByVal value As Integer)
            m_LineNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The line number in the file as it was read, before the splitters moved lines.
    ''' </summary>
    Public Function OriginalLineNumber() As Integer
        If File IsNot Nothing AndAlso File.OriginalLineNbr IsNot Nothing AndAlso File.OriginalLineNbr.ContainsKey(LineNumber) Then
            Return CInt(File.OriginalLineNbr(LineNumber))
        End If
        Return LineNumber
    End Function

    ''' <summary>
    ''' The VB text of the physical line the logical line starts on.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            If PhysicalLine Is Nothing Then Return Tokens.ToVB
            Return PhysicalLine.Text
        End Get
    End Property

    Public Function HasLineContinuation() As Boolean
        Return PhysicalLine IsNot Nothing AndAlso PhysicalLine.HasLineContinuation
    End Function

    Public Function HasImplicitLineContinuation() As Boolean
        Return PhysicalLine IsNot Nothing AndAlso PhysicalLine.HasImplicitLineContinuation
    End Function

    ''' <summary>
    ''' VB 2010 implicit line continuation: the statement goes on when the line ends in a token
    ''' after which a continuation is allowed, or the next line starts with one before which it is
    ''' allowed. Query words (Select, On, In, Equals, Where, ...) continue a line only inside a
    ''' query, so "Select Case" after "End If" starts a new statement.
    ''' </summary>
    Public Function HasImplicitLineContinuationTo(ByVal nextLineText As String) As Boolean
        Dim last As Token = Tokens.LastToken
        If last Is Nothing OrElse last.IsCommentToken Then Return False
        Dim inQuery As Boolean = ContainsLinqQueryExpression()
        If last.HasImplicitLineContinuationAfter AndAlso (inQuery OrElse Not IsQueryWord(last)) Then Return True
        If nextLineText Is Nothing Then Return False
        Dim s As String = nextLineText.Trim
        If s = "" OrElse s.StartsWith("'") Then Return False
        Dim t As Token = FirstTokenOfNextLine(s)
        Return t IsNot Nothing AndAlso t.HasImplicitLineContinuationBefore AndAlso (inQuery OrElse Not IsQueryWord(t))
    End Function

    Private Shared Function IsQueryWord(ByVal t As Token) As Boolean
        Return t.IsLinqClauseToken OrElse t.IsLinqKeywordToken OrElse t.IsInToken OrElse TypeOf t Is LinqEqualsToken
    End Function

    ''' <summary>
    ''' Lines of the designer-generated InitializeComponent.
    ''' </summary>
    Public Function IsInDesigner() As Boolean
        Dim rl As RoutineLineAbstract = ContainingRoutineLine()
        If rl Is Nothing OrElse rl.Name Is Nothing Then Return False
        Return String.Compare(rl.Name.Value, "InitializeComponent", True) = 0
    End Function
#End Region

#Region "Overridable line properties"
    Public Overridable ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable Function TargetLineType() As TargetLineType
        Return Global.vbtocs.TargetLineType.UNDETERMINED
    End Function

    ''' <summary>
    ''' Whether C# may take the block of this line without braces when it holds one statement.
    ''' </summary>
    Public Overridable Function SupportsNonIndentedBlocks() As Boolean
        Return False
    End Function

    Public Overridable Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal value As ModifierTokenCollection)
            m_Modifiers = value
        End Set
    End Property

    ''' <summary>
    ''' Comments, blank lines and the like are not significant: parents and neighbours skip them.
    ''' </summary>
    Public Overridable ReadOnly Property IsSignificant() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable Function IsEndRoutineLineAbstract() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Lines after which a Case block needs no added break (Exit Select, Return, GoTo, ...).
    ''' </summary>
    Public Overridable Function IsValidCaseBlockTerminationLine() As Boolean
        Return False
    End Function

    Public Overridable Function IsStandAloneAttributeLine() As Boolean
        Return False
    End Function

    Public Overridable ReadOnly Property IsStartupObject() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' File, line number and text of the line, for messages.
    ''' </summary>
    Public Overridable Function Description() As String
        Dim fileName As String = ""
        If File IsNot Nothing Then fileName = File.FileName
        Return fileName & "(" & OriginalLineNumber() & ")" & vbTab & Text
    End Function
#End Region

#Region "Control flow"
    ''' <summary>
    ''' Return, Exit Sub/Function/Property and the routine's end leave the routine.
    ''' </summary>
    Public Function IsExitFromRoutine() As Boolean
        Return IsReturnLine() OrElse IsExitRoutineLine() OrElse IsEndRoutineLine()
    End Function

    ''' <summary>
    ''' True when the next significant line closes the routine that directly holds this line.
    ''' </summary>
    Public Function IsFinalStatementInRoutine() As Boolean
        Dim rl As RoutineLineAbstract = ContainingRoutineLine()
        If rl Is Nothing OrElse SignificantParent() IsNot rl Then Return False
        Dim n As LogicalLine = NextSigificantLine()
        Return n IsNot Nothing AndAlso n.IsEndRoutineLine
    End Function

    ''' <summary>
    ''' Lines after an unconditional jump, up to the end of its block, can never run: the following
    ''' lines of the same block (with everything nested in them) are marked dead, up to a label, a
    ''' closing or Else/Case/Catch/Finally line or a conditional-compilation line.
    ''' </summary>
    Public Overridable Sub MarkNextLinesAsDead()
        Dim siblings As LogicalLineCollection
        If Parent IsNot Nothing Then
            siblings = Parent.LogicalLines
        ElseIf File IsNot Nothing Then
            siblings = File.LogicalLines
        Else
            Return
        End If
        Dim i As Integer = siblings.Contents.IndexOf(Me)
        If i < 0 Then Return
        For Each l As LogicalLine In siblings.Contents.Skip(i + 1).ToList
            If l.IsLabelLine OrElse l.IsAggregateClosureLine OrElse l.IsElseLineAbstract OrElse l.IsCaseLine OrElse
               l.IsCatchLine OrElse l.IsFinallyLine OrElse l.IsConditionalLine Then Exit For
            If l.IsSignificant Then
                For Each sl As LogicalLine In l.AllLogicalLines.Contents
                    sl.IsDead = True
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' For lines of one Select: True when they sit under different Case clauses.
    ''' </summary>
    Public Function IsInDifferentCaseBlockThan(ByVal l As LogicalLine) As Boolean
        If l Is Nothing Then Return False
        For Each s As LogicalLine In ContainingLines()
            If s.IsSelectLine AndAlso (l.Parent Is s OrElse l.IsInContainingLines(s)) Then
                Return CaseLineIn(CType(s, SelectLine)) IsNot l.CaseLineIn(CType(s, SelectLine))
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The Case clause of the given Select under which this line sits.
    ''' </summary>
    Private Function CaseLineIn(ByVal s As SelectLine) As LogicalLine
        Dim l As LogicalLine = Me
        Do While l IsNot Nothing AndAlso l.Parent IsNot s
            l = l.Parent
        Loop
        Do While l IsNot Nothing AndAlso Not l.IsCaseLine
            l = l.PreviousLogicalLine
        Loop
        Return l
    End Function

    ''' <summary>
    ''' Puts a line made from VB text into the tree right after this one.
    ''' </summary>
    Private Function InsertLineAfter(ByVal vbText As String) As LogicalLine
        Dim nl As LogicalLine = ModMain.LogicalLineFromString(vbText)
        If nl Is Nothing Then Return Nothing
        nl.File = File
        nl.Parent = Parent
        nl.LineNumber = LineNumber
        nl.NextLogicalLine = NextLogicalLine
        If NextLogicalLine IsNot Nothing Then NextLogicalLine.PreviousLogicalLine = nl
        nl.PreviousLogicalLine = Me
        NextLogicalLine = nl
        If Parent IsNot Nothing Then
            Parent.LogicalLines.InsertLine(nl, Me)
        ElseIf File IsNot Nothing Then
            File.LogicalLines.InsertLine(nl, Me)
        End If
        Return nl
    End Function

    Public Sub AddSubsequentExitSelectLine()
        InsertLineAfter("Exit Select")
    End Sub

    ''' <summary>
    ''' Adds a label line (text such as "continueDo:") after this line; the callers record the
    ''' label in their block's Labels.
    ''' </summary>
    Public Sub AddSubsequentLabelLine(ByVal label As String)
        InsertLineAfter(label)
    End Sub
#End Region

#Region "Target language"
    Public Property TargetLines() As TargetLineCollection
        Get
            If m_TargetLines Is Nothing Then m_TargetLines = New TargetLineCollection
            Return m_TargetLines
        End Get
        Set(ByVal value As TargetLineCollection)
            m_TargetLines = value
        End Set
    End Property

    ''' <summary>
    ''' Statements (C#) to write before the line, such as temporary variables it needs.
    ''' </summary>
    Public ReadOnly Property TempVariableLines() As ArrayList
        Get
            If m_TempVariableLines Is Nothing Then m_TempVariableLines = New ArrayList
            Return m_TempVariableLines
        End Get
    End Property

    ''' <summary>
    ''' Statements (C#) to write after the line, such as copying temporaries back.
    ''' </summary>
    Public ReadOnly Property PostTempVariableLines() As ArrayList
        Get
            If m_PostTempVariableLines Is Nothing Then m_PostTempVariableLines = New ArrayList
            Return m_PostTempVariableLines
        End Get
    End Property

    ''' <summary>
    ''' The whole C# text of the line: closing brace before it, the temporary lines, the line,
    ''' the opening brace and the lines after it, separated by CRLF. "" when the line is not
    ''' converted. The line's own conversion fills the temporary lists.
    ''' </summary>
    Public Function ToTargetLanguageComplete() As String
        If Not ShouldConvertToTargetLanguage Then Return ""
        TempVariableLines.Clear()
        PostTempVariableLines.Clear()
        Dim s As String = ToTargetLanguage("")
        ' a comment at the end of the VB line stays at the end of its (first) C# line
        Dim firstLineEnd As Integer = If(s.Contains(vbCrLf), s.IndexOf(vbCrLf), s.Length)
        If Not IsCommentLine() AndAlso s <> "" AndAlso Comment() <> "" Then s = s.Insert(firstLineEnd, " //" & Comment())
        Dim parts As New List(Of String)
        If ShouldHaveBraceBeforeLine Then parts.Add("}")
        If TempVariableLines.Count > 0 AndAlso s.StartsWith("else ") Then
            ' An else-if that needs temporaries becomes "else {" temporaries "if (...)"; End If
            ' closes the extra block.
            parts.Add("else")
            parts.Add("{")
            s = s.Substring(5)
        End If
        For Each tl As String In TempVariableLines
            parts.Add(tl)
        Next
        If s <> "" OrElse parts.Count = 0 Then parts.Add(s)
        ' The lines after a line that opens a block are the block's first statements.
        If ShouldHaveBraceAfterLine Then parts.Add("{")
        For Each tl As String In PostTempVariableLines
            parts.Add(tl)
        Next
        Return String.Join(vbCrLf, parts.ToArray)
    End Function

    ''' <summary>
    ''' Converts the line again and puts the result in place of its lines in the file's output.
    ''' </summary>
    Public Function ReconvertLogicalLine() As Boolean
        If File Is Nothing Then Return False
        Return File.TargetLines.ReconvertLogicalLine(Me)
    End Function

    ''' <summary>
    ''' The text of the line's first significant C# line.
    ''' </summary>
    Public Function TargetLineText() As String
        For Each t As TargetLine In TargetLines.Contents
            If t.Text IsNot Nothing AndAlso t.Text.Trim <> "" AndAlso t.Text.Trim <> "{" AndAlso t.Text.Trim <> "}" Then Return t.Text
        Next
        If TargetLines.ContentsCount > 0 Then Return CType(TargetLines.Contents(0), TargetLine).Text
        Return ""
    End Function

    ''' <summary>
    ''' The C# line of this line that shares the longest start with the given text;
    ''' matchingIndex returns the number of matching characters.
    ''' </summary>
    Public Function TargetLineBestMatchingText(ByVal text As String, ByRef matchingIndex As Integer) As TargetLine
        Dim best As TargetLine = Nothing
        matchingIndex = -1
        If text Is Nothing Then text = ""
        Dim s As String = text.Trim
        For Each t As TargetLine In TargetLines.Contents
            Dim ts As String = If(t.Text, "").Trim
            Dim n As Integer = 0
            Do While n < s.Length AndAlso n < ts.Length AndAlso s.Chars(n) = ts.Chars(n)
                n += 1
            Loop
            If n > matchingIndex Then
                matchingIndex = n
                best = t
            End If
        Next
        Return best
    End Function

    ''' <summary>
    ''' A variable name starting with prefix that no identifier of the enclosing routine uses: prefix, prefix1, prefix2, ...
    ''' </summary>
    Public Function MakeUniqueVariableName(ByVal prefix As String) As String
        Dim used As New Hashtable(StringComparer.OrdinalIgnoreCase)
        Dim scope As LogicalLine = ContainingRoutineLine()
        If scope Is Nothing Then scope = Me
        For Each l As LogicalLine In scope.AllLogicalLines.Contents
            For Each t As Token In l.Tokens.Contents
                If t.IsIdentifierToken AndAlso t.Value IsNot Nothing AndAlso Not used.ContainsKey(t.Value) Then used.Add(t.Value, t)
            Next
        Next
        Dim name As String = prefix
        Dim i As Integer = 0
        Do While used.ContainsKey(name)
            i += 1
            name = prefix & i.ToString
        Loop
        Return name
    End Function

    ''' <summary>
    ''' How often the compiler-fix pass has applied fixes for the given error to this line.
    ''' </summary>
    Public Function ErrorNumberOccurences(ByVal errorCode As Integer) As Integer
        Dim n As Integer = 0
        For Each t As TargetLine In TargetLines.Contents
            n += t.Fixes.ErrorNumberOccurences(errorCode)
        Next
        Return n
    End Function
#End Region

End Class
