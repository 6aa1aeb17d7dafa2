''' <summary>
''' Handles Declare lines that contain a Function token; its name is the token after the first
''' Function token. Parse runs the base parse, then looks for the last As. If there is none, or it
''' lies inside the first parenthesized list, the line parses with no return type. If As is the
''' final token, parsing fails. Otherwise the tokens after it, up to the last logical token, form
''' the return type. TargetLanguageReturnType gives "object" when there is no return type. Otherwise
''' it splits the converted text at the last "]", so "[X] int" puts "[X]" in marshal and returns
''' "int".
''' </summary>
Public NotInheritable Class ExternalFunctionLine
  Inherits ExternalMethodLine

  Private ReturnType As TokenCollection

  Public Sub New()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub

  ' ----------------------------------------
  ' PropertyGet IsFunction
  '   As Boolean
  ' ----------------------------------------

  Public Overrides ReadOnly Property IsFunction() As Boolean
    Get
      Return True
    End Get
  End Property

  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      If u.LogicalTokenCount() = 0 Then
        Return False
      End If

      If Not u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then
        Return False
      End If
      If u.Tokens.AnyTokenIs(GetType(FunctionToken)) Then
        Return True
      Else
        Return False
      End If
    End Get

  End Property

  Public Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
    Get
      Dim i As Integer

      i = IndexOfFirstTokenType(GetType(FunctionToken), 0) + 1
      If i = -1 Then Return Nothing
      Return New ExternalFunctionNameToken(Tokens.Contents(i))
    End Get
  End Property

  Protected Overloads Overrides Function Parse() As Boolean

    Dim i As Integer

    Try

      If Not MyBase.Parse() Then Return False

      ReturnType = Nothing

      i = IndexOfLastTokenType(GetType(AsToken))

      ' With no As clause after the parameter list the line still parses, with no return type.
      Dim leftParen As Integer = IndexOfFirstTokenType(GetType(LeftParenToken), 0)
      If i = -1 OrElse (leftParen <> -1 AndAlso leftParen < i AndAlso i < IndexOfClosingParen(Me, leftParen)) Then Return True

      If i = Tokens.ContentsCount - 1 Then Return False

      ReturnType = New TokenCollection(Tokens, i + 1, LastLogicalTokenIndex)

      Return True

    Catch ex As Exception
      HandleException(ex)
      Return False
    End Try

  End Function

  Protected Overrides Function TargetLanguageReturnType(ByRef marshal As String) As String

    Try

      ' With no return type the function returns Object, as a Function without As does.
      If ReturnType Is Nothing Then Return "object"

      TargetLanguageReturnType = ReturnType.ToTargetLanguage("")

      Dim n As Integer = InStrLast(TargetLanguageReturnType, "]")

      If n > 0 Then
        marshal = Left(TargetLanguageReturnType, n)
        TargetLanguageReturnType = Mid(TargetLanguageReturnType, n + 1).Trim
      End If

    Catch ex As Exception
      HandleException(ex)
      Return ""
    End Try

  End Function

End Class
