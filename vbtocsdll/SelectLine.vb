''' <summary>
''' Represents a Select Case line and turns it into a C# switch header. Parse captures the selector
''' expression. ShouldChangeToIfStatements decides from the selector's type and from each CaseLine
''' whether a switch can be used. ChangeToIfStatements, when set, makes ToTargetLanguage emit
''' nothing and suppresses the following brace. On the switch path, RenameDuplicateCaseVariables
''' keeps variables declared in different case blocks from colliding.
''' </summary>
Public NotInheritable Class SelectLine
    Inherits AggregateLogicalLine

    Public Expression As SelectTokenCollection
    Public Property ChangeToIfStatements As Boolean

    Public Sub New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' A line built from an undefined line registers itself in its file's SelectLines list when
        ' the file is known.
        If File IsNot Nothing Then File.SelectLines.Add(Me)
    End Sub

    Public Overrides Function IsSelectLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A line is a Select line exactly when its first logical token is Select; a line with no
    ''' logical tokens never matches.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            ElseIf u.FirstLogicalToken.IsSelectToken Then
                Return True
            Else
                Return False
            End If
            End Get
    End Property

    Protected Overloads Overrides Function Parse() As Boolean

        Expression = Nothing

        ' VS2008 Style / Linq type
        ' ========================        ============    ================================    ===================
        ' UndefinedLine.LogicalTokens:    select          {expression}                        <linebreak>
        '                                 ^Select         First Expression token              Last Expression token

        ' ...OR old style...              ============    ================================    ===================
        ' UndefinedLine.LogicalTokens:    select          case                                {expression}                        <linebreak>
        '                                 ^Select         ^Case                               First Expression token              Last Expression token

        If LogicalTokenCount() < 2 Then Return False
        Dim lt As Token = LastLogicalToken()
        If IsNothing(lt) Then Return False
        ' With Select Case n the expression begins at the third token (n); with a bare Select it
        ' begins at the second; both run through the last logical token.
        If SecondLogicalToken.IsCaseToken Then
            ' old style
            Expression = New SelectTokenCollection(Tokens, ThirdLogicalToken.LogicalLineIndex, lt.LogicalLineIndex)
        Else
            ' Vs2008 version
            Expression = New SelectTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, lt.LogicalLineIndex)
        End If
        Return True

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' When the block is converted to if statements, this line produces no text of its own.
        If ChangeToIfStatements Then Return ""

        Dim s As String = "switch (" & Expression.ToTargetLanguage() & ")"
        ' An empty block, where End Select comes next, is emitted as comments, so Select Case n
        ' gives // switch (n) and then // { on the next line. ShouldHaveBraceAfterLine returns
        ' False in this case, so no real brace is added.
        If IsEmptySelectBlock() Then s = "// " & s & ControlChars.CrLf & "// {"
        Return s
        
    End Function

    Public Function IsEmptySelectBlock() As Boolean
        If NextSigificantLine IsNot Nothing AndAlso NextSigificantLine.IsEndSelectLine Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Accepts integral, char and string target types by name. It also accepts enums: one defined
    ''' in the converted code (a type name whose definition is an enum name) or an external type
    ''' whose System.Type is an enum. Anything else, including an unresolved type, yields False.
    ''' </summary>
    Private Function ExpressionTypeCompatibleWithSwitch() As Boolean

        If Expression Is Nothing Then Return False

        ' Determine the expression type:
        Select Case Expression.TypeToTargetType
            Case "int", "uint", "char", "string", "long", "ulong", "ushort", "int16", "int32", "int64", "uint16", "uint32", "uint64", "short", _
                "System.Int32", "System.Int16", "System.Int64", "System.UInt32", "System.UInt16", "System.UInt64"
                Return True      ' I think they're all compatible with the switch statement.
            Case Else
                If Expression.Type IsNot Nothing AndAlso Expression.Type.Type IsNot Nothing AndAlso Expression.Type.Type.IsTypeNameToken Then
                    Dim tnt As TypeNameToken = DirectCast(Expression.Type.Type, TypeNameToken)
                    If tnt.Definition Is Nothing Then
                        ' Nothing
                    ElseIf tnt.Definition.IsEnumNameToken Then
                        Return True
                    ElseIf tnt.Definition.IsExternalObject AndAlso TypeOf tnt.Definition Is ExternalType AndAlso DirectCast(tnt.Definition, ExternalType).m_Type.IsEnum Then
                        Return True
                    End If
                ElseIf Expression.Type IsNot Nothing AndAlso Expression.Type.Type IsNot Nothing AndAlso Expression.Type.Type.IsExternalObject Then
                    If DirectCast(Expression.Type.Type, ExternalType).m_Type.IsEnum Then Return True
                End If
        End Select

        Return False

    End Function

    ''' <summary>
    ''' True when the selector type cannot drive a switch or when any case line needs an if
    ''' statement. An exception is passed to HandleException and counted as False, which keeps the
    ''' switch form.
    ''' </summary>
    Public Function ShouldChangeToIfStatements() As Boolean

        ' Check whether this should be changed to if/else statements.
        Try
            If Not ExpressionTypeCompatibleWithSwitch() Then Return True

            For Each cl As CaseLine In CaseLines()
                If cl.ShouldChangeToIfStatement Then Return True
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function
    Public Overrides Function CanBeExitedBy(ByVal l As ExitAggregrateLine) As Boolean
        If l Is Nothing Then
            Return False
        ElseIf l.IsExitSelectLine Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overloads Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            If ChangeToIfStatements OrElse IsEmptySelectBlock() Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gathers the case lines in LogicalLines in order, skipping the one passed in by reference
    ''' identity so callers can search the other case blocks.
    ''' </summary>
    Public Function CaseLines(Optional ByVal excludeCaseLine As CaseLine = Nothing) As ArrayList
        Dim alCaseLines As New ArrayList()
        For Each ll As LogicalLine In LogicalLines.Contents
            If ll.IsCaseLine Then If excludeCaseLine Is Nothing OrElse Not _
              ExcludeCaseLine Is ll Then alCaseLines.Add(ll)
        Next
        Return alCaseLines
    End Function
    
    ''' <summary>
    ''' A C# switch shares one scope across all its sections. So a top-level variable whose name,
    ''' ignoring case, also appears among another case block's variables gets a numbered suffix. The
    ''' count per upper-cased name starts from CInt(Nothing), which is 0, so the first such x
    ''' becomes x_1 and the next x_2. The new name is set on the declaration and passed on to its
    ''' references.
    ''' </summary>
    Public Sub RenameDuplicateCaseVariables()
        ' No renaming is done when the block will not be emitted as a switch.
        If ShouldChangeToIfStatements() Then Exit Sub

        Dim numAppears As New Hashtable
        Dim nameAppears As New Hashtable
        Dim newTerms As New Hashtable
        For Each cl As CaseLine In CaseLines()
            Dim topVars As VariableConstantDefinition() = cl.TopLevelVariableDefinitions.Contents
            For Each v As VariableDefinition In topVars
                Dim s As String = v.Name.ToTargetLanguage
                If Not nameAppears.ContainsKey(s.ToUpper) Then
                    nameAppears.Add(s.ToUpper, 0)
                End If
                ' Names already present in newTerms skip the search of other case blocks and are
                ' renamed directly.
                If Not newTerms.ContainsKey(s.ToUpper) Then
                    For Each cl2 As CaseLine In CaseLines(cl)
                        For Each v2 As VariableDefinition In cl2.AllVariableDefinitions().Contents
                            If v2.Name.ToTargetLanguage.ToUpper = s.ToUpper Then GoTo appears
                        Next
                    Next
                    ' If here, then it only appears in this one case block.
                    Continue For
                End If
appears:
                numAppears(s.ToUpper) = CInt(numAppears(s.ToUpper)) + 1
                Dim newName As String = s & "_" & CStr(numAppears(s.ToUpper))
                v.Name.Terms.Last.TermRenamed = newName
                newTerms.Add(newName, 0)
                For Each ref As Term In v.Name.References.Contents
                    RenameReference(ref, newName)
                Next
            Next
        Next
    End Sub
    
    ''' <summary>
    ''' Sets the new name on the reference. When the reference's token holds exactly one term, it
    ''' also renames every other reference to that token, recursing and skipping the reference
    ''' itself.
    ''' </summary>
    Private Sub RenameReference(ByVal ref As Term, ByVal newVarName As String)
        ref.TermRenamed = newVarName
        If ref.Token.Terms.ContentsCount = 1 Then
            For Each t As Term In ref.Token.References.Contents
                If t.Equals(ref) Then Continue For
                RenameReference(t, newVarName)
            Next
        End If
    End Sub
    
End Class
