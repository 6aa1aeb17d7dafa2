''' <summary>
''' Base for logical lines that own a block of nested lines, keeping the children in LogicalLines
''' and answering queries over that tree. Most All... queries walk the tree in one of two ways: they
''' filter the flattened list from AllLogicalLines, or they descend through aggregate children and
''' merge each child's own result. The descending queries differ in whether a match on Me stops the
''' descent and in which line kinds they skip. PropertyLines caches its first result, and
''' Identifiers and LogicalLines create their collections on first use. ClosingLine scans forward
''' through the lines that follow to find the closure line that ends this block.
''' </summary>
Public MustInherit Class AggregateLogicalLine
    Inherits LogicalLine

    ''' <summary>
    ''' Default answer for whether an exit statement can leave this block: no aggregate line accepts
    ''' one unless a subclass overrides this.
    ''' </summary>
    Public Overridable Function CanBeExitedBy(ByVal l As ExitAggregrateLine) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Backing store for LogicalLines; it stays Nothing until the getter or setter first touches
    ''' it.
    ''' </summary>
    Private m_LogicalLines As LogicalLineCollection

    Public IsClosed As Boolean

    ''' <summary>
    ''' Interface member lines answer False; every other aggregate line answers True unless a
    ''' subclass overrides this.
    ''' </summary>
    Public Overridable Function ShouldContainIdentifiers() As Boolean '20041102

        'Is this line type able to contain Identifier lines?
        If IsInterfaceMemberLine() Then Return False

        Return True

    End Function ' ShouldContainIdentifiers

    ''' <summary>
    ''' Created on the first call to Identifiers, so callers of that method never see Nothing.
    ''' </summary>
    Private m_Identifiers As IdentifierIndexedCollection

    ''' <summary>
    ''' Looks the term up in this block's identifier collection through its default indexer, always
    ''' with an empty identifier string; the identifier and includeProtected arguments are not
    ''' passed on.
    ''' </summary>
    Default Public Overridable ReadOnly Property ResolveTerm(term As Term, Optional ByVal identifier As String = "", Optional includeProtected As Boolean = False) As Boolean
        Get
            Return Identifiers(term, "")
        End Get
    End Property

    Protected Sub New()
    End Sub ' New

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub ' New

    ''' <summary>
    ''' Builds a pre-order list: the base class's lines first, then each direct child's
    ''' AllLogicalLines in turn. Aggregate children answer with this same method, so the recursion
    ''' reaches every nested line, with each child's subtree listed before its next sibling.
    ''' </summary>
    Private Function GetAllLogicalLines() As LogicalLineCollection
        Dim rv As New LogicalLineCollection
        rv.Add(MyBase.AllLogicalLines)
        For Each LogicalLine As LogicalLine In LogicalLines.Contents
            rv.Add(LogicalLine.AllLogicalLines)
        Next LogicalLine
        Return rv

    End Function ' GetAllLogicalLines

    ''' <summary>
    ''' Sealed, so every aggregate subclass flattens its tree the same way; the list is rebuilt on
    ''' every read, so each loop over it pays for a full walk.
    ''' </summary>
    Public NotOverridable Overrides ReadOnly Property AllLogicalLines() As LogicalLineCollection
        Get
            Return GetAllLogicalLines()
        End Get
    End Property ' AllLogicalLines

    ''' <summary>
    ''' Searches the whole flattened tree, not just the direct children, and compares the
    ''' upper-cased name, so a sub named main or Main matches "MAIN".
    ''' </summary>
    Public Function ContainsSubMain() As Boolean
        For Each LogicalLine As LogicalLine In Me.AllLogicalLines.Contents
            If LogicalLine.IsSubLine() AndAlso DirectCast(LogicalLine, SubLine).Name.Value.ToUpper = "MAIN" Then Return True
        Next LogicalLine
        Return False
    End Function ' ContainsSubMain

    ''' <summary>
    ''' Returns sub lines at any depth, in the order of the flattened tree, including any found
    ''' inside other subs' bodies.
    ''' </summary>
    Public NotOverridable Overrides Function AllSubLines() As LogicalLineCollection

        Dim rv As New LogicalLineCollection

        For Each LogicalLine As LogicalLine In Me.AllLogicalLines.Contents
            If LogicalLine.IsSubLine Then rv.Add(LogicalLine)
        Next LogicalLine

        Return rv

    End Function ' AllSubLines

    ''' <summary>
    ''' Cache for PropertyLines, filled on the first call from a non-property line and never
    ''' cleared, so lines added to LogicalLines afterwards are not reflected.
    ''' </summary>
    Private _PropertyLines As LogicalLineCollection
    Public Function PropertyLines() As LogicalLineCollection

        If _PropertyLines IsNot Nothing Then Return _PropertyLines
        Dim slc As New LogicalLineCollection

        ' A property line returns itself alone and does not fill the cache, so this path builds a
        ' new one-item collection on every call.
        If IsPropertyLine() Then
            slc.Add(Me)
            Return slc
        End If

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsPropertyLine Then
                slc.Add(LogicalLine)
            Else
                ' Descends into nested aggregate blocks but not into function, sub or property
                ' get/set bodies; a property line found among the children is added without
                ' searching inside it.
                If LogicalLine.IsAggregateLogicalLine AndAlso Not LogicalLine.IsFunctionLine AndAlso Not LogicalLine.IsSubLine AndAlso Not LogicalLine.IsPropertyGetOrSetLine Then
                    slc.Add(DirectCast(LogicalLine, AggregateLogicalLine).PropertyLines)
                End If
            End If
        Next LogicalLine

        _PropertyLines = slc
        Return _PropertyLines

    End Function ' PropertyLines

    ''' <summary>
    ''' If Me is itself an assignment line, it is the whole answer. Otherwise, direct children that
    ''' are assignment lines are collected, aggregate children are searched recursively with their
    ''' results merged in order, and non-aggregate lines of other kinds are skipped.
    ''' </summary>
    Public Function AllAssignmentLines() As LogicalLineCollection

        Dim slc As New LogicalLineCollection

        If IsAssignmentLine() Then
            slc.Add(Me)
            Return slc
        End If

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsAssignmentLine() Then
                slc.Add(LogicalLine)
            Else
                If LogicalLine.IsAggregateLogicalLine() Then slc.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllAssignmentLines)
            End If

        Next LogicalLine

        Return slc

    End Function ' AllAssignmentLines

    ''' <summary>
    ''' Same shape as AllAssignmentLines: a matching Me stops the search; otherwise matching
    ''' children are added and aggregate children are searched recursively.
    ''' </summary>
    Public Function AllVariableDeclarationLines() As LogicalLineCollection

        Dim slc As New LogicalLineCollection

        If IsVariableDeclarationLine() Then
            slc.Add(Me)
            Return slc
        End If

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsVariableDeclarationLine() Then
                slc.Add(LogicalLine)
            Else
                If LogicalLine.IsAggregateLogicalLine() Then slc.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllVariableDeclarationLines)
            End If

        Next LogicalLine

        Return slc

    End Function ' AllVariableDeclarationLines

    ''' <summary>
    ''' Collects routine lines at any depth except inside property get/set blocks. A matching
    ''' routine line is added without searching its body, so routines nested in another routine's
    ''' body are not returned.
    ''' </summary>
    Public Function AllRoutineLineAbstractLines() As LogicalLineCollection

        Dim slc As New LogicalLineCollection

        If IsRoutineLineAbstract() Then
            slc.Add(Me)
            Return slc
        End If

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsRoutineLineAbstract() Then
                slc.Add(LogicalLine)
            Else
                If LogicalLine.IsAggregateLogicalLine() AndAlso Not LogicalLine.IsPropertyGetOrSetLine() Then slc.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllRoutineLineAbstractLines)
            End If

        Next LogicalLine

        Return slc

    End Function ' AllRoutineLineAbstractLines

    ''' <summary>
    ''' Looks only at direct children, without recursing, so events declared inside nested blocks
    ''' are not returned.
    ''' </summary>
    Public Function AllEventLines() As LogicalLineCollection

        Dim ts As New LogicalLineCollection

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsEventLine Then ts.Add(LogicalLine)
        Next LogicalLine

        Return ts

    End Function ' AllEventLines

    ''' <summary>
    ''' Returns the first direct-child event whose ImplementedName equals the given name, or Nothing
    ''' when none does.
    ''' </summary>
    Public Function EventLineNamed(ByVal eventName As String) As EventLine
        For Each el As EventLine In AllEventLines.Contents
            If el.ImplementedName() = eventName Then Return el
        Next el
        Return Nothing
    End Function ' EventLineNamed

    ''' <summary>
    ''' Same pattern as AllAssignmentLines for labels: Me alone if it is a label line, otherwise the
    ''' matching children plus the labels found inside aggregate children.
    ''' </summary>
    Public Function AllLabelLines() As LogicalLineCollection


        Dim slc As New LogicalLineCollection

        If IsLabelLine() Then
            slc.Add(Me)
            Return slc
        End If

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsLabelLine() Then
                slc.Add(LogicalLine)
            Else
                If LogicalLine.IsAggregateLogicalLine() Then slc.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllLabelLines)
            End If

        Next LogicalLine

        Return slc

    End Function ' AllLabelLines

    ''' <summary>
    ''' Unlike AllAssignmentLines, a matching Me is added and the search continues, so With blocks
    ''' nested inside a With block are all returned, outermost first.
    ''' </summary>
    Public Function AllWithLines() As LogicalLineCollection

        Dim LogicalLines As New LogicalLineCollection
        If IsWithLine() Then LogicalLines.Add(Me)

        ' Only aggregate children are visited, and each adds itself when it is a With line, so a
        ' non-aggregate child is never collected here.
        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsAggregateLogicalLine Then LogicalLines.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllWithLines)
        Next LogicalLine

        Return LogicalLines

    End Function ' AllWithLines

    ''' <summary>
    ''' Same walk as AllWithLines for For Each lines at every depth, with each parent listed before
    ''' the lines nested in it.
    ''' </summary>
    Public Function AllForEachLines() As LogicalLineCollection

        Dim LogicalLines As New LogicalLineCollection
        If IsForEachLine() Then LogicalLines.Add(Me)

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsAggregateLogicalLine Then LogicalLines.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllForEachLines)
        Next LogicalLine

        Return LogicalLines

    End Function ' AllForEachLines

    ''' <summary>
    ''' Same walk as AllWithLines for Select lines, so nested Select blocks are included.
    ''' </summary>
    Public Function AllSelectLines() As LogicalLineCollection

        Dim LogicalLines As New LogicalLineCollection
        If IsSelectLine() Then LogicalLines.Add(Me)

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsAggregateLogicalLine Then LogicalLines.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllSelectLines)
        Next LogicalLine

        Return LogicalLines

    End Function ' AllSelectLines

    ''' <summary>
    ''' Same walk as AllWithLines for Catch lines at every depth.
    ''' </summary>
    Public Function AllCatchLines() As LogicalLineCollection

        Dim LogicalLines As New LogicalLineCollection
        If IsCatchLine() Then LogicalLines.Add(Me)

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.IsAggregateLogicalLine Then LogicalLines.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllCatchLines)
        Next LogicalLine

        Return LogicalLines

    End Function ' AllCatchLines

    ''' <summary>
    ''' An attribute line answers with itself alone. Any other line visits only its aggregate
    ''' children, each of which reports itself if it is an attribute line and otherwise searches
    ''' further.
    ''' </summary>
    Public Function AllAttributeLines() As LogicalLineCollection

        Dim rv As New LogicalLineCollection

        If Me.IsAttributeLine Then
            rv.Add(Me)
        Else
            For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
                If LogicalLine.IsAggregateLogicalLine Then rv.Add(DirectCast(LogicalLine, AggregateLogicalLine).AllAttributeLines)
            Next LogicalLine
        End If

        Return rv

    End Function ' AllAttributeLines

    ''' <summary>
    ''' This query and the three after it filter the flattened AllLogicalLines list, so they find
    ''' matches at any depth, in tree order, without a separate recursive method per line kind.
    ''' </summary>
    Public Function AllOnErrorGotoLabelLines() As LogicalLineCollection

        Dim ll As New LogicalLineCollection

        For Each LogicalLine As LogicalLine In Me.AllLogicalLines.Contents
            If LogicalLine.IsOnErrorGotoLabelLine Then ll.Add(LogicalLine)
        Next LogicalLine

        Return ll

    End Function ' AllOnErrorGotoLabelLines

    Public Function AllOnErrorGotoZeroLines() As LogicalLineCollection

        Dim ll As New LogicalLineCollection

        For Each LogicalLine As LogicalLine In Me.AllLogicalLines.Contents
            If LogicalLine.IsOnErrorGotoZeroLine Then ll.Add(LogicalLine)
        Next LogicalLine

        Return ll

    End Function ' AllOnErrorGotoZeroLines

    Public Function AllGotoLines() As LogicalLineCollection

        Dim ll As New LogicalLineCollection

        For Each LogicalLine As LogicalLine In Me.AllLogicalLines.Contents
            If LogicalLine.IsGotoLine Then ll.Add(LogicalLine)
        Next LogicalLine

        Return ll

    End Function ' AllGotoLines

    Public Function AllResumeLines() As LogicalLineCollection

        Dim ll As New LogicalLineCollection

        For Each LogicalLine As LogicalLine In Me.AllLogicalLines.Contents
            If LogicalLine.IsResumeLine() Then ll.Add(LogicalLine)
        Next LogicalLine

        Return ll

    End Function ' AllResumeLines

    ''' <summary>
    ''' Checks only Me and its direct children, without recursion; if Me contains a query
    ''' expression, it comes first in the result.
    ''' </summary>
    Public Function AllLinqQueryLines() As LogicalLineCollection

        Dim rv As New LogicalLineCollection

        If Me.ContainsLinqQueryExpression() Then rv.Add(Me)

        For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
            If LogicalLine.ContainsLinqQueryExpression() Then rv.Add(LogicalLine)
        Next LogicalLine

        Return rv

    End Function ' AllLinqQueryLines

    ''' <summary>
    ''' Starts from the base class's tokens of the given type and appends the matching tokens of
    ''' each direct child, found through that child's Item(type); the collection returned by
    ''' MyBase.Item is the one that gets extended.
    ''' </summary>
    Public NotOverridable Overrides ReadOnly Property AllTokensOfType(ByVal type As Type) As TokenCollection
        Get
            Dim tc As TokenCollection = MyBase.Item(type)
            For Each LogicalLine As LogicalLine In Me.LogicalLines.Contents
                For Each token As Token In LogicalLine.Item(type).Contents
                    tc.Add(token)
                Next token
            Next LogicalLine
            Return tc
        End Get
    End Property ' AllTokensOfType

    ''' <summary>
    ''' Creates the collection on first use, so the result is never Nothing and later calls return
    ''' the same instance.
    ''' </summary>
    Public Function Identifiers() As IdentifierIndexedCollection
        If m_Identifiers Is Nothing Then m_Identifiers = New IdentifierIndexedCollection
        Return m_Identifiers
    End Function ' Identifiers 20040531

    Public Overrides Function IsAggregateLogicalLine() As Boolean
        Return True
    End Function ' IsAggregateLogicalLine

    ''' <summary>
    ''' The getter creates an empty collection on first use, and callers can add to the returned
    ''' instance directly.
    ''' </summary>
    Public Property LogicalLines() As LogicalLineCollection
        Get
            If m_LogicalLines Is Nothing Then m_LogicalLines = New LogicalLineCollection
            Return m_LogicalLines
        End Get
        Set(vAddingToken As LogicalLineCollection)
            ' Assigning Nothing is allowed: the next read then starts over with a new empty
            ' collection.
            m_LogicalLines = vAddingToken
        End Set
    End Property

    ''' <summary>
    ''' Every aggregate line opens a block, so its converted line is followed by a brace unless a
    ''' subclass overrides this.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Defaults to False; a subclass overrides it when an exit statement can leave its block.
    ''' </summary>
    Public Overridable Function IsExitableLine() As Boolean
        Return False
    End Function ' IsExitableLine

    ''' <summary>
    ''' Walks forward from the next line, skipping non-closure lines. Each closure line it meets is
    ''' returned if it closes Me; otherwise the scan resumes after it. Returns Nothing, after
    ''' calling ShouldntGetHere, if the lines run out.
    ''' </summary>
    Public Function ClosingLine() As AggregateClosureLine
        Try

            'Return the matching AggregateClosureLine.
            'If there is no closing line we return Nothing

            Dim l As LogicalLine = Me.NextLogicalLine
            Dim FirstElseLine As ElseLineAbstract = Nothing

            Do While l IsNot Nothing

                Do Until l Is Nothing OrElse l.IsAggregateClosureLine
                    ' Remembers the latest Else-type line that shares Me's Parent; it is kept
                    ' across closure lines, so an End If that closes an Else branch can still be
                    ' matched to Me.
                    If l.IsElseLineAbstract() Then
                        If l.Parent Is Me.Parent Then
                            FirstElseLine = DirectCast(l, ElseLineAbstract)
                        End If
                    End If
                    l = l.NextLogicalLine
                Loop

                ' Reached when no further closure line exists after the current position.
                If l Is Nothing Then
                    ShouldntGetHere()
                    Return Nothing
                End If

                'LogicalLine is of type AggregateClosureLine

                Dim cl As AggregateClosureLine = DirectCast(l, AggregateClosureLine)

                'The special case for IfThenLine.

                If Me.IsIfThenLine AndAlso cl.IsEndIfLine Then
                    ' For an If block, the End If may point at the Else line rather than the If.
                    ' For If a Then / Else / End If, the Else shares the If's parent and is
                    ' recorded above, so the End If whose StartingLine is that Else is returned.
                    If cl.StartingLine Is FirstElseLine OrElse cl.StartingLine Is Me Then
                        Return cl
                    End If
                End If

                'interface without an endinterface, unfortunately used in dll converter
                If cl IsNot Nothing AndAlso TypeOf cl Is EndInterfaceLine AndAlso cl.StartingLine Is Nothing AndAlso Me.IsInterfaceLine() Then
                    Return cl
                End If

                ' The usual case: a closure line records the line it closes, and only one that
                ' points at Me is accepted.
                If cl.StartingLine Is Me Then Return cl

                'There is a closing line, but it is closing something else.
                'Continue to look...
                l = l.NextLogicalLine
            Loop

            ' Reached only when the scan steps past the last line right after a closure line that
            ' belongs to another block.
            ShouldntGetHere()
            Return Nothing

        Catch ex As Exception
            ' Errors during the walk are reported through HandleException rather than thrown, so
            ' callers see Nothing, just as when no closing line exists.
            HandleException(ex)
            Return Nothing
        End Try
    End Function ' ClosingLine

End Class
