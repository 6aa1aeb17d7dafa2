' Converts VB Return statements to C# return statements. Parse stores whatever follows Return as
' Expression, and ToTargetLanguage adjusts it in stages. A bare Return in a function that uses the
' generated returnValue variable returns that variable. A null is converted to the function's
' return type. The expression is converted when its type differs from the routine's, and "()" is
' added to some function references. In iterators a bare Return becomes "yield break;". Returns of
' multi-line lambdas are built separately, and the lines after them are not marked dead.
Imports Microsoft.VisualBasic.CompilerServices

Public NotInheritable Class ReturnLine
    Inherits ExitRoutineLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region "Methods"
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True ' Return is always a valid case termination statement
    End Function

    Public Property Expression As ReturnTokenCollection

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' A bare Return leaves Expression as Nothing.
        If Me.LogicalTokenCount < 2 Then Return True
        Dim t As Token = Me.LastLogicalToken()
        If IsNothing(t) Then Return False
        ' The expression spans from the token after Return through the last logical token.
        Expression = New ReturnTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
        Return True
    End Function

    Public Overrides Function IsReturnLine() As Boolean
        Return True
    End Function

    Public Overrides Function GeneratedLabel() As String
        ShouldntGetHere()
        Return "endOfReturn:"
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        If Not IsNothing(Expression) Then
            s = " " & Expression.ToTargetLanguage()
        Else
            ' Only a bare Return reaches here. "returnValue" gets no leading space, but the later
            ' Trim makes the two branches agree.
            Dim r As RoutineLineAbstract = Me.ContainingRoutineLine
            If Not IsNothing(r) Then
                ' if the function requires a "returnValue", then we are using it in this function
                If r.IsFunctionLine AndAlso DirectCast(r, FunctionLine).GenerateReturnVariable AndAlso DirectCast(r, FunctionLine).GenerationNecessary Then s = "returnValue"
            End If
        End If

        If s.Trim() = "null" Then
            ' check to see if the return type is an array, if yes then update the return from null to new int [] {0}
            Dim functionLine As RoutineLineAbstract = Me.ContainingRoutineLine
            ' A null is converted only when the routine has a type and no array definition. The
            ' return type string is passed as both the target and the source type.
            If Not functionLine Is Nothing AndAlso Not functionLine.Type Is Nothing AndAlso functionLine.ArrayDefinition Is Nothing Then
                Dim retNullValue As String = "null"
                Dim returnTypeString As String = functionLine.ReturnTypeString
                retNullValue = ConvertToTypeDontForce(retNullValue, returnTypeString, returnTypeString, Nothing, functionLine.Type)
                s = " " & retNullValue
            End If
        End If

        ' case when handling Function (x as string) as string return Function (x as integer) as string
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso Me.ReturningMultiLineLambda Then Return "return " & MllRestOfLine()

        ' If the expression's converted type differs from the routine's return type, the text is
        ' passed through ConvertToTypeDontForce. This is skipped when TypeToTargetType already
        ' applied a code fix.
        If Me.ContainingRoutineLine IsNot Nothing AndAlso Expression IsNot Nothing Then
            Dim retTypeString As String = Me.ContainingRoutineLine.ReturnTypeString

            Dim hadACodeFix As Boolean = False
            Dim expressionToTargetType As String = Expression.TypeToTargetType(hadACodeFix)

            If hadACodeFix = False AndAlso retTypeString <> expressionToTargetType Then
                s = ConvertToTypeDontForce(s, retTypeString, expressionToTargetType, Nothing, Nothing)
            End If
        End If

        ' case when handling a FunctionReference
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso LikeOperator.LikeString(s, "*>", CompareMethod.Binary) AndAlso Not LikeOperator.LikeString(s, "* as *", CompareMethod.Binary) Then
            ' Text ending in ">" without " as " is treated as a generic function reference and
            ' gets a call added, so "Foo<int>" becomes "Foo<int>()".
            s = s & "()"
        End If

        ' Trim removes the leading space added to the expression text above.
        Dim ret As String = "return " & s.Trim()
        ' A return of a single XML token, or one followed by an XML line, is returned without the
        ' semicolon.
        If Not Expression Is Nothing AndAlso Expression.ContentsCount = 1 AndAlso Expression(0).IsXMLToken Then Return ret

        If Not NextLogicalLine Is Nothing AndAlso NextLogicalLine.IsXMLLine Then Return ret

        ' C# iterators cannot use a plain return, so on VS2012 or later a bare Return in an
        ' iterator becomes "yield break;".
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2012OrGreater AndAlso s = "" Then
            Dim r As RoutineLineAbstract = Me.ContainingRoutineLine
            If Not r Is Nothing AndAlso r.IsIterator Then Return "yield break;"
        End If

        ret = ret & ";"
        Return ret
    End Function

    Private Function MllRestOfLine() As String
        ' The lambda's parameters start at the fourth logical token. In "Return Function ( x As
        ' Integer ) ..." that token is x. The result is "(x-parameters)=>" followed by a newline
        ' and "{", or "()=>" when there are no parameters.
        If Not FourthLogicalToken() Is Nothing AndAlso ReturningMultiLineLambda() Then
            Dim args As ArgumentDefinitionCollection = New ArgumentDefinitionCollection(Me, FourthLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex)
            Dim argsString = args.ToTargetLanguageForMultiLineLambda()

            If argsString.Length > 0 Then
                argsString = "(" & argsString & ")"
            Else
                argsString = "()"
            End If

            Return argsString & "=>" & vbNewLine & "{"
        Else
            Return ""
        End If
    End Function

    Public Overrides Function TargetLineType() As TargetLineType
        Return Global.vbtocs.TargetLineType.RETURN
    End Function

    Private Function ReturningMultiLineLambda() As Boolean
        ' Either the lambda keyword follows Return directly, or the next significant line is a
        ' multi-line lambda.
        If LogicalTokenCount < 2 Then Return False
        If Not SecondLogicalToken() Is Nothing Then
            If SecondLogicalToken.IsFunctionToken OrElse SecondLogicalToken.IsSubToken Then Return True
        End If

        Dim nextLine As LogicalLine = Me.NextSigificantLine
        If Not nextLine Is Nothing AndAlso nextLine.IsFunctionOrSubLine AndAlso CType(nextLine, FunctionOrSubLine).IsMultiLineLambda Then Return True

        Return False
    End Function

    Public Overrides Sub MarkNextLinesAsDead()
        ' The lines after a lambda return are the lambda's body and must still be converted.
        If Me.ReturningMultiLineLambda Then
            ' do nothing, we don't want to mark the next lines (which contain the function) as dead
        Else
            MyBase.MarkNextLinesAsDead()
        End If
    End Sub
#End Region
End Class
