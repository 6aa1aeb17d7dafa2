''' <summary>
''' Name token for a property declaration. It reports itself as a property name, and also as a
''' method name when its line is a PropertyLine with at least one parameter, matching the
''' parameterized properties that PropertyLine reports as problems and can write as get_/set_
''' methods.
''' </summary>
Public NotInheritable Class PropertyNameToken
    Inherits RoutineNameToken

    Public Sub New()

    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute, pos)

    End Sub

    Public Overrides Function IsPropertyNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsMethodNameToken() As Boolean
        If LogicalLine IsNot Nothing AndAlso LogicalLine.IsPropertyLine Then
            Dim pl As PropertyLine = LogicalLine
            If pl.Arguments IsNot Nothing Then
                If pl.Arguments.ContentsCount > 0 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Adds no behavior beyond the base conversion.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String

        Return MyBase.ToTargetLanguage(qualifier)

    End Function

End Class
