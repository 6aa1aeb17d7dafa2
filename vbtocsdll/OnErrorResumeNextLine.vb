''' <summary>
''' Represents either a VB "On Error Resume Next" or a bare "Resume Next" statement. The shared
''' Match test recognizes both token patterns. The line is treated as not significant and converts
''' to a warning comment rather than executable code. It also records a problem whenever VB code
''' problems are inserted.
''' </summary>
Public NotInheritable Class OnErrorResumeNextLine
    Inherits OnErrorLine

    Public Sub New()
    End Sub

    ' called only from UndefinedLine.ConvertToAppropriateLogicalLine().
    ' It guarantees that ul has a valid LogicalLineTokenCollection.
    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            ' 'On Error Resume Next'
            ' 'Resume Next'
            If u.LogicalTokenCount() < 2 Then
                Return False
            End If
            ' "Resume Next" is tested first because it needs only two tokens, before the
            ' four-token check below.
            If u.FirstLogicalToken().IsResumeToken AndAlso
                  u.SecondLogicalToken().IsNextToken Then
                Return True
            End If
            ' A three-token line such as "On Error Resume" fails this count and returns False.
            If u.LogicalTokenCount() < 4 Then
                Return False
            End If
            If u.FirstLogicalToken().IsOnToken AndAlso
                  u.SecondLogicalToken().IsErrorToken AndAlso
                  u.ThirdLogicalToken().IsResumeToken AndAlso
                  u.FourthLogicalToken().IsNextToken Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsSignificant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Only a comment naming the target language is emitted, so the statement produces no
        ' executable code.
        Return "" &
            "//On Error Resume Next LorneRex Warning: On Error Resume Next not supported in " & TargetLanguageName
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ' Adds an On_Error_Resume_Next problem for this line after the problems the base class
        ' inserts.
        InsertLineProblem(Me, ProblemTypes.On_Error_Resume_Next, "")
    End Sub
End Class
