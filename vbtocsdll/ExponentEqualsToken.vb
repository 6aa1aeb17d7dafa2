''' <summary>
''' Represents the ^= compound assignment token, reporting itself as one and spelling its keyword
''' ^=.
''' </summary>
Public NotInheritable Class ExponentEqualsToken
  Inherits AssignmentToken

  Public Overrides Function IsExponentEqualsToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword As String
    Get
      Return "^="
    End Get
  End Property

End Class
