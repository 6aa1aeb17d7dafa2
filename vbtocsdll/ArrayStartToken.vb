' Token for the opening brace of a VB array or collection literal, written as { and allowing a
' line break after it. MatchingEndArrayToken pairs it with its closing brace. Is2010ArrayLiteral
' uses the tokens before and after it to decide whether the brace opens a standalone array literal
' and how many dimensions it has.
Option Explicit On
Option Strict On

Public NotInheritable Class ArrayStartToken
    Inherits ArrayToken

    Public Sub New()
    End Sub

    Public Overrides Function IsArrayStartToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute, pos)
    End Sub

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "{"
        End Get
    End Property

    ''' <summary>
    ''' Scans forward over logical tokens, counting nested braces; returns Nothing if the braces
    ''' never balance.
    ''' </summary>
    Public Function MatchingEndArrayToken() As ArrayEndToken
        Dim Depth As Integer = 1
        Dim Token As Token = NextLogicalToken()
        Do Until Token Is Nothing
            If Token.IsArrayStartToken() Then Depth += 1
            If Token.IsArrayEndToken() Then
                Depth -= 1
                If Depth = 0 Then
                    Return CType(Token, ArrayEndToken)
                End If
            End If
            Token = Token.NextLogicalToken
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' The previous token decides first. Some contexts return False, while the branches left empty
    ''' go on to count dimensions: In, Return, a left paren, If, ElseIf, Not and logical operators,
    ''' plus = or a comma when not ruled out.
    ''' </summary>
    Public Function Is2010ArrayLiteral(ByRef NbrDimensions As Integer) As Boolean
        Dim t As Token = PrevLogicalToken()
        If t Is Nothing Then Return False
        If t.IsRightParenToken Then
            Dim lt As LeftParenToken = CType(t, RightParenToken).MatchingLeftParenToken
            If lt IsNot Nothing Then
                If lt.PrevLogicalToken IsNot Nothing AndAlso lt.PrevLogicalToken.IsLambdaRoutineToken Then Return True
            End If
            Return False
        ElseIf t.IsWithToken Then
            Return False
        ElseIf t.IsInToken Then
        ElseIf t.IsEqualsToken Then
            ' When the first declared variable carries any array definition tokens, the braces are
            ' not treated as a standalone literal.
            If LogicalLine().IsVariableConstantDeclarationLine Then
                Dim def As VariableConstantDefinition = CType(LogicalLine(), VariableConstantDeclarationLine).Definitions(0)
                If def.ArrayDefinition IsNot Nothing AndAlso def.ArrayDefinition.ContentsCount > 0 Then
                    Return False
                End If
            End If
        ElseIf t.IsCommaToken Then
            Dim PrevToken As Token = t.PrevLogicalToken
            If PrevToken.IsArrayStartToken OrElse PrevToken.IsArrayEndToken Then Return False
        ElseIf t.IsArrayStartToken Then
            Return False
        ElseIf t.IsReturnToken Then
        ElseIf t.IsFromToken Then
            Return False
        ElseIf t.IsLeftParenToken OrElse t.IsIfToken OrElse t.IsElseIfToken OrElse t.IsNotToken OrElse t.IsLogicalToken Then
        Else
            ShouldntGetHere()
            Return False
        End If
        ' The stack holds one entry per open brace, True for a brace after With. NbrDimensions
        ' becomes the largest number of non-With braces open at once, so {{1, 2}, {3, 4}} gives 2,
        ' and the loop stops when this brace closes.
        Dim Token As Token = NextLogicalToken()
        Dim DepthStack As New Stack(Of Boolean)
        DepthStack.Push(False)
        NbrDimensions = 1
        Do Until Token Is Nothing OrElse DepthStack.Count = 0
            If Token.IsArrayStartToken() Then
                If Token.PrevLogicalToken IsNot Nothing AndAlso Token.PrevLogicalToken.IsWithToken Then
                    DepthStack.Push(True)
                Else
                    DepthStack.Push(False)
                End If
                Dim Count As Integer = 0
                For Each b As Boolean In DepthStack
                    If Not b Then Count += 1
                Next
                If Count > NbrDimensions Then NbrDimensions = Count
            End If
            If Token.IsArrayEndToken Then DepthStack.Pop()
            Token = Token.NextLogicalToken
        Loop
        Return True
    End Function
End Class
