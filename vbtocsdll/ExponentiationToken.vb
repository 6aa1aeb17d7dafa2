''' <summary>
''' Models the ^ operator, with precedence 1, and decides how it is written out. ToTargetLanguage
''' emits a comma when ConvertToMathPow holds, otherwise ^. ConvertToMathPow is False only in a
''' VS2005-or-later project where the previous logical token is an operator keyword, or is an
''' identifier whose type's defining class line declares a ^ identifier. Any failed cast or lookup
''' in that chain is swallowed and yields True.
''' </summary>
Public NotInheritable Class ExponentiationToken
  Inherits MathematicalOperatorToken

  Public Overrides Function IsExponentiationToken() As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Keyword As String
    Get
      Return "^"
    End Get
  End Property

  Function ConvertToMathPow() As Boolean
    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
      If PrevLogicalToken() IsNot Nothing Then
        If PrevLogicalToken().IsOperatorKeywordToken() Then
          Return False
        End If
        Try
          If CType(CType(CType(PrevLogicalToken(), IdentifierReferenceToken).Definition.Type, TypeNameToken).Definition, SubNameToken).LogicalLine.ContainingClassLine(Nothing).Identifiers.ContainsIdentifier("^") Then
            Return False
          End If
        Catch ex As Exception

        End Try
      End If
    End If
    Return True
  End Function

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    If ConvertToMathPow() Then
      Return ","
    Else
      Return "^"
    End If
  End Function

  Public Overrides Function OperatorPrecedence() As Integer
    Return 1
  End Function

End Class
