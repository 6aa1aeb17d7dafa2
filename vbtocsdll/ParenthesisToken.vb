Public MustInherit Class ParenthesisToken
    Inherits SpecialCharacterToken

    Public Overrides Function IsParenthesisToken() As Boolean
        Return True
    End Function


    ' True iff this parenthesis begins or ends either
    ' "VB.Array(...)"
    ' or "ReDim XXX(...)"
    ' or "ReDim Preserve XXX(...)"
    ' or "Dim XXX(xxxx) As aaaa"
    Public ForArray As Boolean = False

    ' True if this is a Tuple ParenthesisToken
    Public Property IsTuple As Boolean = False


    Protected Sub New()
        MyBase.New()
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer,
              isInAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    ''' <summary>
    ''' Nothing in this class resets ForArray to False once it is set.
    ''' </summary>
    Public Sub SetForArrayTrue()
        ForArray = True
    End Sub


    Public MustOverride ReadOnly Property ArrayToken As String


    Public MustOverride Function IsAroundGenericType() As Boolean
    Public MustOverride Function GenericTypeToken() As String

    ''' <summary>
    ''' A parenthesis around a generic type takes priority over ForArray. The base conversion runs
    ''' only when neither applies, and the qualifier is not passed on to it.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        If IsAroundGenericType() Then
            Return GenericTypeToken()
        End If

        If ForArray Then
            Return ArrayToken
        End If

        Return MyBase.ToTargetLanguage()


    End Function

End Class
