''' <summary>
''' Represents a #Const line. On construction it registers itself with its file's list of
''' conditional constants. Parse takes the second token as the constant's name and the tokens after
''' the first equals sign as its expression. The output is a C# #define of the name alone, and the
''' value is dropped.
''' </summary>
Public NotInheritable Class ConditionalConstantLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ' A line with no file is not registered.
        Dim mFile As VBFile = File
        If mFile IsNot Nothing Then
            mFile.ConditionalConstantLines.Add(Me)
        End If
    End Sub
    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function
    Public Overrides Function IsConditionalConstantLine() As Boolean
        Return True
    End Function

    Public Property Name() As ConditionalConstantNameToken

    Public Property Expression() As ConditionalConstantExpressionTokenCollection

    ''' <summary>
    ''' Name and Expression are reset first, so a failed parse leaves both as Nothing rather than
    ''' holding values from an earlier parse.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Name = Nothing
        Expression = Nothing
        If LogicalTokenCount() < 2 Then
            Return False
        ElseIf Not SecondLogicalToken.IsIdentifierReferenceToken() Then
            Return False
        End If

        Name = New ConditionalConstantNameToken(SecondLogicalToken)
        ' The search starts at token 0, so the first equals sign is used. Example: #Const Demo =
        ' True gives the name Demo and the expression True.
        Dim equalsPos As Integer = IndexOfFirstTokenType(GetType(EqualsToken), 0)
        If equalsPos = -1 Then
            Return False
        End If
        Dim t As Token = LastLogicalToken()
        If IsNothing(t) Then
            Return False
        End If

        ' The expression runs from the token after the equals sign through the last logical token.
        Expression = New ConditionalConstantExpressionTokenCollection(Tokens, equalsPos + 1, t.LogicalLineIndex)

        Return True
    End Function


    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "#define " & Name.ToTargetLanguage("")
    End Function

    Public Overrides Function TargetLineType() As TargetLineType
        Return TargetLineType.CONDITIONAL_COMPILATION
    End Function
End Class
