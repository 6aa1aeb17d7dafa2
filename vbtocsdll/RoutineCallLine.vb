' Turns a statement that calls a routine into a target-language call. Match accepts an undefined
' line whose first token is Call or an identifier reference. Parse then stores the called
' expression without the Call keyword. ToTargetLanguage writes it with a semicolon, adding
' parentheses around bare arguments and rewriting yield, InitializeComponent, Finalize and
' file-number calls. ShouldConvertToTargetLanguage suppresses a New call that opens a constructor.
Option Strict Off
Option Explicit On

''' <summary>
''' Call routine declared in vb6 file.
''' Note this can be an object/optional parameterized call.
''' <example>
''' -Call Sub(a, b, Optional param) 
''' -Sub1 a,p,e
''' </example>
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class RoutineCallLine
    Inherits NonAggregateLogicalLine
    ''' <summary>
    ''' Set by Parse; it runs to the last logical token and starts after Call when that keyword is
    ''' present.
    ''' </summary>
    Public Expression As StatementTokenCollection

    Public Sub New()
        MyBase.New
    End Sub


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

    Public Overrides Function IsRoutineCallLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Returns True exactly when the line has a first token that is Call or an identifier
    ''' reference, such as "Call Foo(1)", "Foo" or "Sub1 a,p,e".
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 1 Then
                Return False
            End If
            Dim t As Token = u.FirstLogicalToken()
            If IsNothing(t) Then
                Return False
            End If
            'a lone call is definitely a call
            If t.IsCallToken Then
                Return True
            End If
            If u.LogicalTokenCount() = 1 AndAlso t.IsIdentifierReferenceToken() Then
                Return True
            End If
            If u.LogicalTokenCount() >= 3 Then
                Dim st As Token = u.SecondLogicalToken()
                Dim lt As Token = u.LastLogicalToken()
                If Not IsNothing(st) AndAlso Not IsNothing(lt) AndAlso _
                        t.IsIdentifierReferenceToken AndAlso st.IsLeftParenToken AndAlso lt.IsRightParenToken Then
                    Return True
                End If
            End If
            If t.IsIdentifierReferenceToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Fails only when the line lacks a first or last logical token, or lacks a second one after
    ''' Call.
    ''' </summary>
    Protected Overloads Overrides Function Parse() As Boolean
        Dim t As Token = FirstLogicalToken()
        If IsNothing(t) Then
            Return False
        End If
        Dim t2 As Token = LastLogicalToken()
        If IsNothing(t2) Then
            Return False
        End If

        If t.IsCallToken Then
            'Ok the expression is the second to last token, omitting the 'call' 
            Dim t3 As Token = SecondLogicalToken()
            If IsNothing(t3) Then
                Return False
            End If
            Expression = New StatementTokenCollection(Tokens, t3.LogicalLineIndex, t2.LogicalLineIndex)
        Else
            Expression = New StatementTokenCollection(Tokens, t.LogicalLineIndex, t2.LogicalLineIndex)
        End If
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String = ""
        Try
            Dim done As Boolean = False
            ' With at least two tokens and a leading identifier, a yield keyword becomes "yield
            ' return" plus the rest when the project reports IsVS2012OrGreater. A call whose
            ' second token is not "(" gets its arguments wrapped, so "Sub1 a,p,e" becomes "Sub1
            ' (", the converted arguments, then ");".
            If LogicalTokenCount() >= 2 Then
                Dim it As Token = FirstLogicalToken()
                If it.IsIdentifierReferenceToken() Then
                    Dim itR As IdentifierReferenceToken = CType(it, IdentifierReferenceToken)
                    If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2012OrGreater AndAlso itR.IsYieldKeyword Then
                        ' Index 1 skips the routine name, because Expression starts at it when
                        ' there is no Call.
                        result = ("yield return " & (New StatementTokenCollection(Expression, 1, Expression.ContentsCount - 1)).ToTargetLanguage & ";")
                        done = True
                    ElseIf Not SecondLogicalToken().IsLeftParenToken Then
                        result = (FirstLogicalToken().Value & " (" & (New StatementTokenCollection(Expression, 1, Expression.ContentsCount - 1)).ToTargetLanguage & ");")
                        done = True
                    End If
                End If
            End If
            If Not done Then
                If Not Expression Is Nothing Then
                    result = Expression.ToTargetLanguage().Trim()
                End If
                'just in case the user has supplied arguments to built in functions w/o parenthesi
                If (result.Length > 0) AndAlso Right(result, 1) = "]" Then
                    ' FindMatchingLeftBracket gives a zero-based index while Mid is one-based,
                    ' hence the +1; "Foo[1]" becomes "Foo(1)".
                    Dim matchingBracket As Integer = FindMatchingLeftBracket(result, result.Length - 1)
                    Mid(result, matchingBracket + 1, 1) = "("
                    Mid(result, result.Length, 1) = ")"
                    result = result & ";"
                Else
                    result = result & ";"
                End If
            End If
            'think of the cases where we want to call the default constructor in vb6
            If Me.Project().IsNotVS2003 Then
                ' Outside VS2003 projects, ModMain.DefaultInstanceInitialization is appended only
                ' to an InitializeComponent call made inside a constructor whose class needs a
                ' default instance. The name is compared case-insensitively.
                If Me.Expression.Token(0).Value.ToUpper() = "INITIALIZECOMPONENT" Then
                    Dim rl As RoutineLineAbstract = Me.ContainingRoutineLine()
                    If rl IsNot Nothing Then
                        If rl.IsConstructorLine Then
                            Dim cc As ClassLine = ContainingClassLine(Nothing)
                            If (cc IsNot Nothing) AndAlso cc.NeedsDefaultInstance Then
                                result = result & ModMain.DefaultInstanceInitialization
                            End If
                        End If
                    End If
                End If
            End If
            ' An explicit base Finalize call is kept only as a comment.
            If result = "base.Finalize();" Then
                result = "//" & result
            End If
            If LegacyFileSystemCommand(result) Then
                result = "FileSystem." & result
            End If
            Return result
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Recognises converted Input, FileClose and FileOpen calls whose name resolved to no
    ''' definition and whose first argument is an integer literal, such as 1. Input needs exactly
    ''' two arguments, FileClose exactly one and FileOpen at least one. Such calls get the
    ''' "FileSystem." prefix.
    ''' </summary>
    Private Function LegacyFileSystemCommand(ByVal s As String) As Boolean
        If s Like "Input(*" Then
            Dim it As Token = FirstLogicalToken()
            If it IsNot Nothing AndAlso it.IsIdentifierReferenceToken() Then
                Dim itir As IdentifierReferenceToken = it.AsIdentifierReferenceToken()
                If itir.Definition Is Nothing AndAlso itir.CallingArguments.ContentsCount = 2 AndAlso IsIntegerLiteral(itir.CallingArguments(0).ToTargetLanguage) Then
                    Return True
                End If
            End If
        End If
        If s Like "FileClose(*" Then
            Dim it As Token = FirstLogicalToken()
            If it IsNot Nothing AndAlso it.IsIdentifierReferenceToken() Then
                Dim itir As IdentifierReferenceToken = it.AsIdentifierReferenceToken()
                If itir.Definition Is Nothing AndAlso itir.CallingArguments.ContentsCount = 1 AndAlso IsIntegerLiteral(itir.CallingArguments(0).ToTargetLanguage) Then
                    Return True
                End If
            End If
        End If
        If s Like "FileOpen(*" Then
            Dim it As Token = FirstLogicalToken()
            If it IsNot Nothing AndAlso it.IsIdentifierReferenceToken() Then
                Dim itir As IdentifierReferenceToken = it.AsIdentifierReferenceToken()
                If itir.Definition Is Nothing AndAlso itir.CallingArguments.ContentsCount > 0 AndAlso IsIntegerLiteral(itir.CallingArguments(0).ToTargetLanguage) Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' True when the last term of the expression's first token is New, compared in upper case. Any
    ''' failure, such as a missing Expression, counts as False.
    ''' </summary>
    Public Function IsConstructorCall() As Boolean
        Try
            Dim t As IdentifierToken = Expression.FirstToken
            If t.LastTerm.TermUpper = "NEW" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only when this line is the first significant line after a constructor's declaration
    ''' line.
    ''' </summary>
    Public Function IsFirstStatementInConstructor() As Boolean
        Dim rl As RoutineLineAbstract = ContainingRoutineLine()
        If IsNothing(rl) Then
            Return False
        End If
        If Not rl.IsConstructorLine Then
            Return False
        End If
        If rl.NextSigificantLine Is Me Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A New call that opens a constructor is left out of the converted body; every other call is
    ''' converted.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
        Get

            If IsFirstStatementInConstructor() AndAlso IsConstructorCall() Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Text of Expression's first token; Parse must already have set Expression.
    ''' </summary>
    Public Function RoutineName() As String
        Return Me.Expression.FirstToken.Value
    End Function
End Class
