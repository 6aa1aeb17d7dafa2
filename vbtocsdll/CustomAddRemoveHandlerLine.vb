''' <summary>
''' Shared base for handler sections of a custom event. Parse reads the section's single parameter
''' into VariableName and, when "As" follows, into TypeName; IsInferredType records its absence.
''' </summary>
Public MustInherit Class CustomAddRemoveHandlerLine
    Inherits CustomEventSectionLine

    Public VariableName As VariableNameToken
    Public TypeName As TypeNameToken
    Public IsInferredType As Boolean

    Protected Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCustomAddRemoveHandlerLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        ' Custom Event ThisEvent(ByVal p1 As String)
        '   AddHandler(ByVal value As EventHandler)
        '      customEventList.Add(value)
        '   End AddHandler

        Dim i As Integer = 0
        ' Token 0 is the section keyword, so the parameter list must open at token 1 or parsing
        ' fails.
        If Not Tokens.Token(i + 1).IsLeftParenToken Then Return False

        Dim j As Integer

        ' ByVal shifts the name by one: in "AddHandler(ByVal value As EventHandler)" j is 3 and
        ' the type is token 5.
        If Not Tokens.Token(i + 2).IsByValToken Then
            VariableName = New VariableNameToken(Tokens.Token(i + 2))
            j = i + 2
        Else
            VariableName = New VariableNameToken(Tokens.Token(i + 3))
            j = i + 3
        End If

        IsInferredType = False
        Dim k As Integer

        ' Without "As" after the parameter name, the type is left inferred and TypeName is Nothing.
        If Not Tokens.Token(j + 1).IsAsToken Then
            IsInferredType = True
            TypeName = Nothing
            k = j
        Else
            TypeName = New TypeNameToken(Tokens.Token(j + 2))
            k = j + 2
        End If

        ' The definition spans from the name to the type token, or just the name when the type is
        ' inferred.
        VariableName.Definition = New VariableDefinition(Me, j, k)
        Return True
    End Function

End Class
