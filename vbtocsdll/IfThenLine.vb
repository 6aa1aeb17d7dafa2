' Models an If line that starts a block. Match accepts the line, Parse extracts the condition, and
' toTargetLanguage writes it as a C# if header. Parse also marks the containing function when the
' condition reads the function's own name.
Imports System.Runtime.InteropServices.InterfaceTypeAttribute
Imports System.Runtime.InteropServices.ComInterfaceType

Public NotInheritable Class IfThenLine
    Inherits AggregateLogicalLine


#Region "Construction"


    ''' <summary>
    ''' Nothing until Parse runs. Parse clears it first, so a failed parse leaves no stale
    ''' condition.
    ''' </summary>
    Public Condition As LogicalTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    Public Overrides Function IsIfThenLine() As Boolean
        Return True
    End Function

    Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Any line of two or more logical tokens that starts with If matches.
            If u.LogicalTokenCount < 2 Then Return False
            Dim it As Token = u.FirstLogicalToken
            If it Is Nothing Then Return False
            If it.IsIfToken Then
                Return True
            Else
                Dim tt As Token = u.LastLogicalToken
                If it.isIfToken AndAlso (tt.IsThenToken Or u.Tokens.AnyTokenIs(GetType(ThenToken)) = False) Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Condition = Nothing

        'look for if token
        Dim startIndex As Integer = IndexOfFirstTokenType(GetType(IfToken))
        If startIndex = -1 Then Return False '10-28-03 - don't know how this could happen but it did
        'look for then token
        Dim endIndex As Integer = IndexOfFirstTokenType(GetType(ThenToken))
        ' The range passed runs from just after If to just before Then. Without Then, endIndex is
        ' set one past the last logical token, so the range reaches the end of the line.
        If endIndex = -1 Then
            'no then token - use next logical token - unless it is and if token, in which case let it go and see what happens
            Dim t As Token = Me.LastLogicalToken
            If IsNothing(t) Then Return False
            endIndex = t.LogicalLineIndex + 1
        End If
        Condition = New LogicalTokenCollection(Tokens, startIndex + 1, endIndex - 1)


        'is this a return?
        Dim func As RoutineLineAbstract = ContainingRoutineLine()
        If Not func Is Nothing AndAlso func.IsFunctionLine Then
            Dim cfl As FunctionLine = DirectCast(func, FunctionLine)
            If Not cfl Is Nothing AndAlso Not cfl.Name Is Nothing AndAlso Not cfl.Name.Value Is Nothing Then
                Dim functionName As String = cfl.Name.Value.ToUpper
                For Each rt As Token In Condition.Contents
                    If rt.IsIdentifierReferenceToken AndAlso rt.Value.ToUpper = functionName AndAlso
                                        Not rt.NextLogicalToken.IsLeftParenToken AndAlso
                                        DirectCast(rt, IdentifierReferenceToken).Terms.ContentsCount = 1 Then
                        DirectCast(func, FunctionLine).GenerateReturnVariable = True
                        Exit For
                    End If
                Next
            End If
        End If

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Only the header is produced, with the condition wrapped as if (...).
    ''' </summary>
    Public Overrides Function toTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        s = Condition.toTargetLanguage
        Return "if (" & s & ")"
    End Function

    Public Overrides Function TargetLineType() As TargetLineType
        Return vbtocs.TargetLineType.[If]
    End Function


End Class
