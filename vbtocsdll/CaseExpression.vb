''' <summary>
''' Translates Visual Basic Select Case clauses, Catch lines and some conversion and keyword tokens
''' into C# text. CaseLine.Parse splits the tokens after Case into CaseExpression items at top-level
''' commas. CaseLine.ToTargetLanguage then emits one "case value:" label per item, or, when the
''' containing SelectLine has ChangeToIfStatements set, rebuilds the clauses as an if/else-if chain
''' whose conditions are joined with ||. CaseExpression.ShouldChangeToIfStatement is the test for
''' clauses that cannot be C# case labels: ranges, comparisons, logical operators, parentheses,
''' non-constant identifiers, and string values under a Char select. CatchLine adds itself to its
''' file's CatchLines when constructed from an UndefinedLine, and parses the exception variable, its
''' type, generic arguments and any When filter. The C* tokens map VB conversion functions to
''' System.Convert calls or a ModCSharp function and report their C# and runtime types.
''' </summary>
Public NotInheritable Class CaseExpression : Inherits StatementTokenCollection

  Public Sub New()
    MyBase.New()
  End Sub


  Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
    MyBase.New(tokenCollection, startIndex, endIndex)
  End Sub


  ''' <summary>
  ''' Builds a C# "case value:" label from this clause. A lone Else gives "default:". A single token
  ''' uses that token's text and type. "Is = v" uses only v. Any other shape, such as "Is &lt; 5" or
  ''' "1 To 3", falls through to the base text of the whole collection.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Dim result As String = ""
    Dim value As String = ""
    Dim typeName As String = ""

    If ContentsCount = 1 Then
      If FirstToken.IsElseToken Then
        result = "default:"
        Return result
      Else
        value = FirstToken.ToTargetLanguage
        typeName = FirstToken.TypeToTargetType(False)
      End If
    ElseIf ContentsCount = 3 Then
      If FirstToken.IsIsToken AndAlso SecondToken.IsEqualsToken Then
        value = ThirdToken.ToTargetLanguage
        typeName = ThirdToken.TypeToTargetType(False)
      End If
    End If

    ' This also covers a single token whose own translation came back empty.
    If value = "" Then
      value = MyBase.ToTargetLanguage
      typeName = TypeToTargetType(False)
    End If

    ' A conversion is only attempted while the clause stays a case label. Clauses turned into if
    ' statements skip it.
    If First() IsNot Nothing AndAlso First.LogicalLine IsNot Nothing AndAlso ShouldChangeToIfStatement() = False Then
      Dim containingSelect As SelectLine = First.LogicalLine.ContainingSelectLine()
      If containingSelect IsNot Nothing AndAlso containingSelect.Expression IsNot Nothing Then
        Dim selectTokenCollectionTypeName As String = containingSelect.Expression.TypeToTargetType(False)
        ' When the Select expression's C# type differs from the label's type, the label value is
        ' converted without forcing.
        If selectTokenCollectionTypeName <> typeName Then
          Dim convertedValue As String = ModMain.ConvertToTypeDontForce(value, selectTokenCollectionTypeName, typeName, Type(False), containingSelect.Expression.Type(False))
          ' A System.Convert call is not a constant expression, and a C# case label needs one, so
          ' such a result is dropped and the unconverted value is kept.
          If Not convertedValue Like "System.Convert*" Then
            value = convertedValue
          End If
        End If
      End If
    End If

    ' string.Empty is a static field, not a constant, so it cannot be a case label. The empty
    ' literal is used instead.
    If value = "string.Empty" Then value = """"""
    value &= ":"
    ' Strips any number of leading "Is " or "= " prefixes, ignoring case, from the base text. For
    ' example, "IS = 5:" becomes "= 5:" and then "5:".
    Do
      If Left(value, 3).ToUpper = "IS " Then
        value = Right(value, value.Length - 3)
      ElseIf Left(value, 2).ToUpper = "= " Then
        value = Right(value, value.Length - 2)
      Else
        Exit Do
      End If
    Loop
    result = "case " & value
    Return result
  End Function


  ''' <summary>
  ''' Returns True when this clause cannot be written as a C# case label. That happens when any
  ''' token is To, a comparison, Or/And/AndAlso/OrElse or a parenthesis, when an identifier cannot
  ''' be shown to be a constant, or when the value clashes with a Char select type. Enum members and
  ''' constants are allowed to stay labels. Any exception is handled and gives False.
  ''' </summary>
  Public Function ShouldChangeToIfStatement() As Boolean
    Try
      For Each t As Token In Contents
        If t.IsToToken OrElse t.IsGreaterThanToken Or t.IsGreaterThanOrEqualToken OrElse
          t.IsLessThanToken OrElse t.IsLessThanOrEqualToken OrElse t.IsNotEqualToken OrElse t.IsOrToken OrElse
          t.IsAndToken OrElse t.IsAndAlsoToken OrElse t.IsOrElseToken OrElse t.IsLeftParenToken OrElse
          t.IsRightParenToken Then
          Return True
        End If

        If t.IsIdentifierReferenceToken Then
          ' A reference beginning with a dot, such as ".Name", is a member access that is
          ' evaluated at run time.
          If t.Value Like ".*" Then Return True
          Dim irt As IdentifierReferenceToken = t
          If irt.Definition IsNot Nothing Then
            Dim tokenDefinition As Token = Nothing
            ' The definition is read inside its own Try so that a failure leaves tokenDefinition
            ' as Nothing and the checks below are skipped.
            Try
              tokenDefinition = irt.Definition
            Catch ex As Exception
            End Try
            If tokenDefinition IsNot Nothing AndAlso (tokenDefinition.IsEnumMemberNameToken OrElse
               tokenDefinition.IsConstantNameToken) Then
              Continue For
            End If
            If tokenDefinition IsNot Nothing Then
              If tokenDefinition.IsVariableNameToken OrElse tokenDefinition.IsPropertyNameToken Then
                Return True
              End If
            End If
            ' An external property that is not a field yields a run-time value, so it cannot serve
            ' as a constant label.
            If irt.Definition.IsExternalObject() Then
              Dim eo As ExternalObject = irt.Definition
              If eo.IsField() = False AndAlso eo.IsProperty() Then
                Return True
              End If
            End If
          Else
            ' An identifier with no resolved definition cannot be proven constant, so the clause
            ' falls back to an if statement.
            Return True
          End If
        End If

      Next

      If IncompatibleWithSelectType() Then
        Return True
      End If

      Return False
    Catch ex As Exception
      HandleException(ex)
      Return False
    End Try
  End Function


  ''' <summary>
  ''' Returns True only when the Select expression is a Char and this clause is a string. That is
  ''' either a single string literal longer than one character, or a single identifier whose
  ''' definition has a string type. Example: under Select Case c As Char, Case "ab" gives True and
  ''' Case "a" gives False. Each missing link in the chain of lookups gives False.
  ''' </summary>
  Private Function IncompatibleWithSelectType() As Boolean
    Try
      Dim selectTypeName As String = ""
      If LogicalLine() Is Nothing
        Return False
      ElseIf LogicalLine.ContainingSelectLine() Is Nothing
        Return False
      ElseIf LogicalLine.ContainingSelectLine().Expression Is Nothing Then
          Return False
      ElseIf LogicalLine.ContainingSelectLine().Expression.Type(False) Is Nothing Then
        Return False
      Else
        selectTypeName = LogicalLine.ContainingSelectLine().Expression.Type(False).FullName()
      End If
      If selectTypeName Is Nothing Then Return False
      If selectTypeName IsNot Nothing AndAlso IsCharType(selectTypeName) Then
        If Type(False) Is Nothing Then
          Return False
        ElseIf IsStringType(Type(False).FullName()) Then
          ' Exit Try skips to the final Return False.
          If ContentsCount <> 1 Then Exit Try
          Dim t As Token = Token(0)
          If Not t.IsStringToken Then Exit Try
          If CType(t, StringToken).Value.Length > 1 Then
            Return True
          Else
            Return False
          End If
        ElseIf ContentsCount = 1 Then
          Dim t As Token = Token(0)
          If t.IsIdentifierReferenceToken Then
            Dim def As IIdentifierDefinition = t.AsIdentifierReferenceToken().Definition
            If def Is Nothing Then Return False
            If def.Type Is Nothing Then Return False
            If IsStringType(def.Type.FullName()) Then Return True
          End If
        End If
      End If
    Catch ex As Exception
      HandleException(ex)
    End Try
    Return False
  End Function


End Class


''' <summary>
''' Holds the CaseExpression items of one Case line in source order.
''' </summary>
Public NotInheritable Class CaseExpressionCollection : Inherits VBConverterObjectCollection
  Public Sub New()
    MyBase.new()
  End Sub

  ''' <summary>
  ''' Joins every label with CRLF. The counter only stops a separator from being written before the
  ''' first label.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Dim result As New Text.StringBuilder
    Dim first As Integer = 0

    For Each ce As CaseExpression In Contents
      If first > 0 Then
        result.Append(vbCrLf)
      End If
      result.Append(ce.ToTargetLanguage)
      first += 1
    Next
    Return result.ToString
  End Function


  ''' <summary>
  ''' Returns one translated label per expression. CaseLine uses this list both for case output and
  ''' for rebuilding if statements.
  ''' </summary>
  Public Function ToStringList() As List(Of String)
    Dim result As New List(Of String)

    For Each ce As CaseExpression In Contents
      result.Add(ce.ToTargetLanguage)
    Next
    Return result
  End Function


End Class


''' <summary>
''' One Case line inside a Select block. It holds the clause expressions and finds the lines that
''' make up its block.
''' </summary>
Public NotInheritable Class CaseLine : Inherits NonAggregateLogicalLine

  ''' <summary>
  ''' Created on first access through Expressions, so callers never see Nothing.
  ''' </summary>
  Private m_Expressions As CaseExpressionCollection
  Public HasValidTermination As Boolean = False

  ''' <summary>
  ''' Filled by Parse from the inherited lookup. ToTargetLanguage returns empty text while it is
  ''' Nothing, so Parse must run first.
  ''' </summary>
  Public ContainingSelectLine As SelectLine

  Public Sub New()
  End Sub


  Public Sub New(ul As UndefinedLine)
    MyBase.New(ul)
  End Sub


  Public Overrides Function IsCaseLine() As Boolean
    Return True
  End Function


  Public ReadOnly Property Expressions() As CaseExpressionCollection
    Get
      If m_Expressions Is Nothing Then
        m_Expressions = New CaseExpressionCollection
      End If
      Return m_Expressions
    End Get
  End Property


  ''' <summary>
  ''' Needs at least the Case keyword plus one token. Parentheses are counted so that commas inside
  ''' calls do not split clauses. For example, "Case F(a, b), 3" gives two expressions, F(a, b) and
  ''' 3. The final Add always stores the last clause, even an empty one after a trailing comma.
  ''' </summary>
  Protected Overrides Function Parse() As Boolean
    ContainingSelectLine = MyBase.ContainingSelectLine()
    If LogicalTokenCount() < 2 Then Return False

    Dim lastToken As Token = LastLogicalToken()
    If lastToken Is Nothing Then Return False

    Dim expression As New CaseExpression

    Dim nestLevel As Integer = 0
    For index As Integer = SecondLogicalToken().LogicalLineIndex To lastToken.LogicalLineIndex
      Dim currentToken As Token = Tokens(index)
      If currentToken.IsLeftParenToken Then nestLevel += 1
      If currentToken.IsRightParenToken Then nestLevel -= 1
      If (currentToken.IsCommaToken And nestLevel = 0) Then
        Expressions.Contents.Add(expression)
        expression = New CaseExpression
      Else
        expression.Add(currentToken)
      End If
    Next
    Expressions.Contents.Add(expression)

    Return True

  End Function


  ''' <summary>
  ''' Recomputes CaseBlock on every call.
  ''' </summary>
  Public Function Contains(line As LogicalLine) As Boolean
    Return CaseBlock.Contains(line)
  End Function


  ''' <summary>
  ''' Collects the lines after this Case up to the next Case at the same depth, or up to the End
  ''' Select that closes the enclosing Select. That End Select is not included. A nested Select
  ''' raises the depth and its End Select lowers it again, so the nested Case lines stay inside this
  ''' block.
  ''' </summary>
  Public Function CaseBlock() As LogicalLineCollection
    Dim nestLevel As Integer = 0
    Dim result As New LogicalLineCollection

    Dim line As LogicalLine = NextLogicalLine
    Do While line IsNot Nothing
      If line.IsSelectLine() Then nestLevel += 1
      If line.IsEndSelectLine() Then
        nestLevel -= 1
        If nestLevel < 0 Then Exit Do
      End If
      If line.IsCaseLine AndAlso nestLevel = 0 Then Exit Do
      result.Add(line)
      line = line.NextLogicalLine
    Loop
    Return result
  End Function


  ''' <summary>
  ''' Writes each label on its own line. It expects at least one expression, which a successful
  ''' Parse always adds.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Dim sl As SelectLine = ContainingSelectLine
    If sl Is Nothing Then Return ""
    If sl.ChangeToIfStatements Then
      Return ChangeToIfStatement()
    End If
    Dim result As New Text.StringBuilder
    Dim lines As List(Of String) = Expressions.ToStringList()

    For i As Integer = 0 To lines.Count - 2
      Dim line = lines(i)
      result.Append(line)
      result.Append(vbCrLf)
    Next
    result.Append(lines(lines.Count - 1))

    Return result.ToString
  End Function


  ''' <summary>
  ''' Turns the labels into one if, else-if or else header followed by "{". "case 5:" is cut to "5"
  ''' by Mid(line, 6, 7 - 6). Only the first Case after the Select, found through
  ''' PreviousSigificantLine, starts with "if". Later ones get "else" and a leading "}" that closes
  ''' the previous block.
  ''' </summary>
  Public Function ChangeToIfStatement() As String
    Dim result As String = ""
    Dim sl As SelectLine = ContainingSelectLine
    If sl IsNot Nothing Then
      Dim exp As String = sl.Expression.ToTargetLanguage
    End If

    For Each line As String In Expressions.ToStringList()
      Dim nextLine As String = ""
      If line Like "case *:" Then
        line = Mid(line, 6, line.Length - 6)
      End If
      ' Case Else replaces the result. Directly after the Select it leaves an unconditional block
      ' with no header.
      If line = "default:" Then
        If PreviousSigificantLine.IsSelectLine() Then
          result = ""
        Else
          result = "else"
        End If
      ElseIf PreviousSigificantLine.IsSelectLine() Then
        nextLine = MakeIfStatementFromCase(sl, line)
        result = CombineIfStatements(result, nextLine)
      Else
        nextLine = "else " & MakeIfStatementFromCase(sl, line)
        result = CombineIfStatements(result, nextLine)
      End If
    Next

    result &= vbCrLf & "{"
    If Not PreviousSigificantLine.IsSelectLine() Then result = "}" & vbCrLf & result


    result = SplitLongTargetLine(result)
    Return result
  End Function


  ''' <summary>
  ''' Merges two conditions with ||. For example, "if (x == 1)" and "if (x == 2)" give "if ((x == 1)
  ''' || (x == 2))". Mid at 5 or 10 skips "if (" or "else if (", and Left drops the closing
  ''' parenthesis. If either input is an else-if, the result is an else-if.
  ''' </summary>
  Private Function CombineIfStatements(completeIfStatement As String, ifStatement As String) As String
    If completeIfStatement = "" Then
      Return ifStatement
    End If

    Dim ifExpr1 As String = ""
    Dim ifExpr2 As String = ""
    Dim IsElseIfExpression As Boolean = False

    If completeIfStatement Like "if (*" Then
      ifExpr1 = Mid(completeIfStatement, 5)
      ifExpr1 = Left(ifExpr1, ifExpr1.Length - 1)
    ElseIf completeIfStatement Like "else if (*" Then
      IsElseIfExpression = True
      ifExpr1 = Mid(completeIfStatement, 10)
      ifExpr1 = Left(ifExpr1, ifExpr1.Length - 1)
    End If

    If ifStatement Like "if (*" Then
      ifExpr2 = Mid(ifStatement, 5)
      ifExpr2 = Left(ifExpr2, ifExpr2.Length - 1)
    ElseIf ifStatement Like "else if (*" Then
      IsElseIfExpression = True
      ifExpr2 = Mid(ifStatement, 10)
      ifExpr2 = Left(ifExpr2, ifExpr2.Length - 1)
    End If

    If IsElseIfExpression Then
      Return "else if (" & "(" & ifExpr1 & ")" & " || " & "(" & ifExpr2 & "))"
    Else
      Return "if (" & "(" & ifExpr1 & ")" & " || " & "(" & ifExpr2 & "))"
    End If

  End Function


  ''' <summary>
  ''' Returns only the declarations whose parent is the Select line itself. Declarations inside
  ''' nested blocks of the case are left out.
  ''' </summary>
  Public Function VariableDeclarationLines() As LogicalLineCollection


    Dim result As New LogicalLineCollection
    For Each line As LogicalLine In CaseBlock.Contents
      If line.IsVariableDeclarationLine AndAlso line.Parent.IsSelectLine Then 'select not indented from vb-code case
        result.Add(line)
      End If
    Next

    Return result
  End Function

  ''' <summary>
  ''' Returns every declaration anywhere in the case block, nested blocks included.
  ''' </summary>
  Public Function AllVariableDeclarationLines() As LogicalLineCollection
    Dim result As New LogicalLineCollection
    For Each line As LogicalLine In CaseBlock.Contents
      If line.IsVariableDeclarationLine Then
        result.Add(line)
      End If
    Next
    Return result
  End Function


  Public Function ShouldChangeToIfStatement() As Boolean
    Try
      For Each ce As CaseExpression In Expressions.Contents
        If ce.ShouldChangeToIfStatement() Then Return True
      Next
      Return False
    Catch ex As Exception
      HandleException(ex)
      Return False
    End Try
  End Function


  ''' <summary>
  ''' Flattens the definitions of the direct declarations from VariableDeclarationLines.
  ''' </summary>
  Public Function TopLevelVariableDefinitions() As VariableDefinitionCollection
    Dim result As New VariableDefinitionCollection
    For Each dl As VariableDeclarationLine In VariableDeclarationLines.Contents
      For Each vd As VariableDefinition In dl.Definitions.Contents
        result.Add(vd)
      Next
    Next
    Return result
  End Function


  ''' <summary>
  ''' Flattens the definitions of every declaration in the block, nested ones included.
  ''' </summary>
  Public Function AllVariableDefinitions() As VariableDefinitionCollection
    Dim result As New VariableDefinitionCollection
    For Each dl As VariableDeclarationLine In AllVariableDeclarationLines.Contents
      For Each vd As VariableDefinition In dl.Definitions.Contents
        result.Add(vd)
      Next
    Next
    Return result
  End Function


  Public Overrides Function TargetLineType() As TargetLineType
    Return vbtocs.TargetLineType.CASE
  End Function


  ''' <summary>
  ''' True only for a single clause made of a single identifier that resolves to an enum member
  ''' token.
  ''' </summary>
  Public Function IsEnum() As Boolean
    Try
      If Expressions.ContentsCount <> 1 Then Return False
      Dim ce As CaseExpression = Expressions(0)
      If ce.ContentsCount <> 1 Then Return False
      If Not ce(0).IsIdentifierReferenceToken Then Return False
      Dim irt As IdentifierReferenceToken = CType(ce(0), IdentifierReferenceToken)
      If irt.Definition Is Nothing Then Return False
      If irt.Definition.IsTokenDefinition AndAlso CType(irt.Definition, Token).IsEnumMemberNameToken Then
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
  ''' True only when the line holds one clause whose only token is Else.
  ''' </summary>
  Public Function IsCaseElseLine() As Boolean
    If Expressions IsNot Nothing Then
      If Expressions.ContentsCount = 1 Then
        Dim ce As CaseExpression = Expressions(0)
        If ce.ContentsCount = 1 Then
          If ce.Token(0).IsElseToken Then Return True
        End If
      End If
    End If
    Return False
  End Function


End Class


''' <summary>
''' The Case keyword token.
''' </summary>
Public NotInheritable Class CaseToken : Inherits KeywordToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCaseToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Case"
    End Get
  End Property


End Class


''' <summary>
''' Token list for a Case clause. "Is = v" translates to just v, and any other shape uses the base
''' translation.
''' </summary>
Public NotInheritable Class CaseTokenCollection : Inherits TokenCollection
  Public Sub New()
    MyBase.New()
  End Sub


  Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
    MyBase.New(tokenCollection, startIndex, endIndex)
  End Sub


  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    If ContentsCount = 3 AndAlso FirstToken.IsIsToken AndAlso SecondToken.IsEqualsToken Then
      Return ThirdToken.ToTargetLanguage()
    Else
      Return MyBase.ToTargetLanguage
    End If
  End Function


End Class


''' <summary>
''' One Catch line. It records the optional exception variable, its type, generic arguments and When
''' filter.
''' </summary>
Public NotInheritable Class CatchLine : Inherits AggregateLogicalLine

  Public Name As IdentifierReferenceToken
  Public ExceptionType As TypeNameToken
  Public WhenExpression As LogicalTokenCollection
  ''' <summary>
  ''' Set when the Catch names a variable without As, meaning the variable is declared elsewhere and
  ''' resolved by name.
  ''' </summary>
  Public TypeDefinedOutsideCatch As Boolean
  Public GenericTypeValues As GenericTypeTokenCollection

  Public Sub New()
    MyBase.New()
  End Sub


  ''' <summary>
  ''' Registers the line in its file's CatchLines list when a file is available.
  ''' </summary>
  Public Sub New(ul As UndefinedLine)
    MyBase.New(ul)
    Dim f As VBFile = File
    If f IsNot Nothing Then
      f.CatchLines.Add(Me)
    End If
  End Sub


  Public Overrides Function SupportsNonIndentedBlocks() As Boolean
    Return True
  End Function


  Public Overrides Function IsCatchLine() As Boolean
    Return True
  End Function


  ''' <summary>
  ''' Fields are cleared first, so a repeated Parse leaves no stale values. A bare "Catch" succeeds
  ''' with no name. With As, the token after As must be an identifier, or parsing fails. Without As,
  ''' the variable's type is taken from its resolved definition. In both cases the name's first term
  ''' is bound to the exception type.
  ''' </summary>
  Protected Overrides Function Parse() As Boolean
    ExceptionType = Nothing
    Name = Nothing
    WhenExpression = Nothing
    If LogicalTokenCount = 1 Then Return True
    If SecondLogicalToken().IsIdentifierReferenceToken Then
      Name = New IdentifierReferenceToken(SecondLogicalToken)
      Identifiers().Add(Name)
    End If
    Dim index As Integer = IndexOfFirstTokenType(GetType(AsToken), 0)
    If index <> -1 Then
      Dim t As Token = Tokens.Contents(index + 1)
      If Not t.IsIdentifierReferenceToken Then Return False
      ExceptionType = New TypeNameToken(t)
      If Name IsNot Nothing Then
        Name.Terms(0).Definition = ExceptionType
        Name.Terms(0).ResolutionType = ResolutionType.EXCEPTION
      End If
    Else
      If Name IsNot Nothing Then
        TypeDefinedOutsideCatch = True
        Name.ResolveIdentifier(True)
        If Name.Definition IsNot Nothing AndAlso Name.Definition.Type IsNot Nothing AndAlso Name.Definition.Type.IsTypeNameToken Then
          ExceptionType = CType(Name.Definition.Type, TypeNameToken)
          Name.Terms(0).Definition = ExceptionType
          Name.Terms(0).ResolutionType = ResolutionType.EXCEPTION
        End If
      End If
    End If
    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
      ' When no As was found, index is -1, so the search for "(" starts at token 0.
      Dim index2 As Integer = IndexOfFirstTokenType(GetType(LeftParenToken), index + 1)
      If index2 <> -1 Then ParseGenericTypeValues(Tokens(index2), GenericTypeValues)
    End If
    Dim index3 As Integer = IndexOfFirstTokenType(GetType(WhenToken), 0)
    If index3 <> -1 Then
      Dim lastToken As Token = LastLogicalToken()
      If lastToken Is Nothing Then Return False
      ' The filter runs from the token after When to the last logical token.
      WhenExpression = New LogicalTokenCollection(Tokens, index3 + 1, lastToken.LogicalLineIndex)
    End If
    Return True
  End Function


  ''' <summary>
  ''' Tries the names Name1, Name2 and so on. Each candidate is checked against the identifiers,
  ''' keyed by upper-case name, of each parent line up to and including the enclosing routine. The
  ''' first candidate not found is used. Example: if ex1 is already taken, ex2 is chosen. Every
  ''' reference is then renamed through TermRenamed.
  ''' </summary>
  Public Sub RenameExceptionVariable()
    Dim newName As String = ""
    Dim num As Integer = 1

    Do
      newName = CType(Name, IdentifierToken).Value & CStr(num)
      Dim parentLine As AggregateLogicalLine = Parent
      Do While parentLine IsNot Nothing
        If parentLine.Identifiers()(newName.ToUpper()) Then
          GoTo EndDo
        ElseIf parentLine.IsRoutineLineAbstract() Then
          GoTo ExitDo
        End If
        parentLine = parentLine.Parent
      Loop
EndDo:
      num += 1
    Loop
ExitDo:

    CType(Name, IdentifierToken).Value = newName
    For Each t As Term In Name.References.Contents
      t.TermRenamed = newName
    Next
  End Sub


  Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine As Boolean
    Get
      Return True
    End Get
  End Property


  ''' <summary>
  ''' A missing or blank name gives the no-argument catch. A type of "Exception", in any case, maps
  ''' to ModCSharp.TargetExceptionClass.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    If Name Is Nothing Then
      Return TargetCatchWithNoArguments
    ElseIf Name.Value.Trim() = "" Then
      Return TargetCatchWithNoArguments
    End If

    Dim targetExceptionType As String = ""
    If ExceptionType IsNot Nothing Then
      targetExceptionType = ExceptionType.ToTargetLanguage
      If targetExceptionType.ToUpper() = "EXCEPTION" Then targetExceptionType = ModCSharp.TargetExceptionClass
    End If
    If GenericTypeValues IsNot Nothing Then targetExceptionType &= GenericTypeValues.ToTargetLanguage
    Dim result As String = ""
    ' When the variable has no references and the file is not an Mll VB file, only the type is
    ' written, as in "catch (Type)".
    If Name.References IsNot Nothing AndAlso Name.References.ContentsCount = 0 AndAlso Not File.IsMllVBFile() Then
      result = "catch (" & targetExceptionType & ")"
    ElseIf targetExceptionType = "" Then
      result = "catch (" & Name.ToTargetLanguage & ")"
    Else
      result = "catch (" & targetExceptionType & " " & Name.ToTargetLanguage & ")"
    End If

    If WhenExpression IsNot Nothing AndAlso WhenExpression.ContentsCount > 0 Then
      ' Exception filters are written as "when (...)" only for VS2015 or later projects. Otherwise
      ' the filter is emitted as a comment with a warning.
      If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater() Then
        result &= " when (" & WhenExpression.ToTargetLanguage & ")"
      Else
        result &= " // when (" & WhenExpression.ToTargetLanguage & ") " & " LorneRex Warning: exception filters only supported in C# 2015 and above"
      End If
    End If

    Return result
  End Function


  Public Overrides Function TargetLineType() As TargetLineType
    Return vbtocs.TargetLineType.CATCH
  End Function


End Class


Public NotInheritable Class CatchToken : Inherits KeywordToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCatchToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Catch"
    End Get
  End Property


End Class


''' <summary>
''' The CBool conversion function, translated to System.Convert.ToBoolean with C# type bool.
''' </summary>
Public NotInheritable Class CBoolToken : Inherits BuiltInConversionFunctionToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCBoolToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "CBool"
    End Get
  End Property


  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Return "System.Convert.ToBoolean"
  End Function


  Public Overrides Function TargetType() As String
    Return "bool"
  End Function


  Public Overrides Function ExternalType() As ExternalType
    ' The default value of t is used only to obtain its runtime type, System.Boolean.
    Dim t As Boolean
    Return New ExternalType(t.GetType())
  End Function


End Class


''' <summary>
''' The CByte conversion function. Its call text comes from ModCSharp.TargetCByteFunction.
''' </summary>
Public NotInheritable Class CByteToken : Inherits BuiltInConversionFunctionToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCByteToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "CByte"
    End Get
  End Property


  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Return ModCSharp.TargetCByteFunction
  End Function


  Public Overrides Function TargetType() As String
    Return "byte"
  End Function


  Public Overrides Function ExternalType() As ExternalType
    Dim t As Byte
    Return New ExternalType(t.GetType())
  End Function


End Class


''' <summary>
''' The CChar conversion function, translated to System.Convert.ToChar.
''' </summary>
Public NotInheritable Class CCharToken : Inherits BuiltInConversionFunctionToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCCharToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "CChar"
    End Get
  End Property


  Public Overrides Function TargetType() As String
    Return "char"
  End Function


  Public Overrides Function ExternalType() As ExternalType
    Dim t As Char
    Return New ExternalType(t.GetType())
  End Function


  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Return "System.Convert.ToChar"
  End Function


End Class


''' <summary>
''' The CDate conversion function, translated to System.Convert.ToDateTime with C# type DateTime.
''' </summary>
Public NotInheritable Class CDateToken : Inherits BuiltInConversionFunctionToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCDateToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "CDate"
    End Get
  End Property


  Public Overrides Function TargetType() As String
    Return "DateTime"
  End Function


  Public Overrides Function ExternalType() As ExternalType
    Dim dt As Date
    Return New ExternalType(dt.GetType())
  End Function


  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Return "System.Convert.ToDateTime"
  End Function


End Class


Public NotInheritable Class CDblToken : Inherits BuiltInConversionFunctionToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCDblToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "CDbl"
    End Get
  End Property


  Public Overrides Function TargetType() As String
    Return "double"
  End Function


  Public Overrides Function ExternalType() As ExternalType
    Dim d As Double
    Return New ExternalType(d.GetType())
  End Function


  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Return "System.Convert.ToDouble"
  End Function


End Class


''' <summary>
''' The CDec conversion function, translated to System.Convert.ToDecimal.
''' </summary>
Public NotInheritable Class CDecToken : Inherits BuiltInConversionFunctionToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Overrides Function IsCDecToken() As Boolean
    Return True
  End Function


  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "CDec"
    End Get
  End Property


  Public Overrides Function TargetType() As String
    Return "decimal"
  End Function


  Public Overrides Function ExternalType() As ExternalType
    Dim d As Decimal
    Return New ExternalType(d.GetType())
  End Function


  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Return "System.Convert.ToDecimal"
  End Function


End Class


''' <summary>
''' A VB character literal such as "x"c.
''' </summary>
Public NotInheritable Class CharacterToken : Inherits LiteralToken
  Public Sub New()
    MyBase.New()
  End Sub


  Public Sub New(t As Token)
    MyBase.New(t)
  End Sub


  Public Sub New(c As Char)
    Me.New()
    Value = c
  End Sub


  Public Sub New(c As String)
    Me.New()
    Value = c
  End Sub


  Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, isInAttribute As Boolean, pos As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
  End Sub


  Public Overrides Function IsCharacterToken() As Boolean
    Return True
  End Function


  ''' <summary>
  ''' Builds a C# char literal and escapes the characters that C# needs escaped. The doubled VB
  ''' quote becomes '\"', a single quote becomes '\'', and a backslash becomes '\\'.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Dim s As String = ""
    Select Case Value
      Case """"""
        s = "'\""'"
      Case "'"
        s = "'\''"
      Case "\"
        s = "'\\'"
      Case Else
        s = "'" & Value & "'"
    End Select
    ConvertToCollectionInitializerFieldType(s)
    Return s
  End Function


  Public Overrides Function Definition() As IIdentifierDefinition
    Return ExternalType.InstanceFor(GetType(Char))
  End Function


  ''' <summary>
  ''' Rebuilds the VB form by wrapping the value in quotes and adding the c suffix.
  ''' </summary>
  Public Overrides ReadOnly Property ToVB() As String
    Get
      Return """" & Value & """c"
    End Get
  End Property
End Class


''' <summary>
''' Base for charset modifier keywords. Every subclass answers True to IsCharsetModifierToken, and
''' none can override it.
''' </summary>
Public MustInherit Class CharsetModifierToken : Inherits KeywordToken
  Protected Sub New()
    MyBase.New()
  End Sub


  Public NotOverridable Overrides Function IsCharsetModifierToken() As Boolean
    Return True
  End Function


End Class
