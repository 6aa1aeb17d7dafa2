''' <summary>
''' Keyword token for the word "Assembly", which reports itself through IsAssemblyToken as an
''' assembly token.
''' </summary>
Public NotInheritable Class AssemblyToken
  Inherits KeywordToken
  Public Overrides Function IsAssemblyToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Assembly"
    End Get
  End Property
  Public Sub New()
    MyBase.New()
  End Sub
End Class
