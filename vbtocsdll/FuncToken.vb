''' <summary>
''' Keyword token for Func that is always emitted as the literal text "Func".
''' </summary>
Public NotInheritable Class FuncToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Func"
        End Get
    End Property
    Public Sub New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    ''' <summary>
    ''' Returns False, so any code that branches on IsFuncToken does not treat this token as a Func
    ''' token.
    ''' </summary>
    Public Overrides Function IsFuncToken() As Boolean
        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "Func"

    End Function

End Class
