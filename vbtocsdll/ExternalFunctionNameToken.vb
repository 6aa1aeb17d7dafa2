''' <summary>
''' Marks the name token of an external function declaration. Each constructor passes its arguments
''' straight to ExternalMethodNameToken, and the only override reports IsExternalFunctionNameToken
''' as True.
''' </summary>
Public NotInheritable Class ExternalFunctionNameToken
  Inherits ExternalMethodNameToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal t As Token)
    MyBase.New(t)
  End Sub

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
  End Sub

  Public Overrides Function IsExternalFunctionNameToken() As Boolean
    Return True
  End Function

End Class
