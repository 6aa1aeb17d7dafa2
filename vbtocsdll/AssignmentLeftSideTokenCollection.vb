''' <summary>
''' Splits an assignment target that begins with Mid or Mid$ into three token ranges: the string at
''' index 2, the start expression from index 4 to the first comma outside nested parentheses, and
''' the length expression after it, up to the parenthesis closing Mid. Any other statement yields an
''' empty list. If a closing parenthesis ends the start expression, as when no length is given, only
''' the first two ranges are returned. ToTargetLanguage drops a trailing "()" from the base
''' rendering and rewrites a leading "MyBase." with TargetMyBaseKeyword.
''' </summary>
Public NotInheritable Class AssignmentLeftSideTokenCollection
  Inherits StatementTokenCollection
  Public Function MidArguments() As ArrayList
    Dim ar As New ArrayList
    If FirstLogicalToken.Value.ToUpper <> "MID" AndAlso _
    FirstLogicalToken.Value.ToUpper <> "MID$" Then
      Return ar
    End If
    ar.Add(New TokenCollection(Me, 2, 2))
    Dim charlen As Integer = 0
    Dim t As Token = Me.FifthLogicalToken
    Dim parens As Integer = 0
    Dim errror As Boolean = False
    While Not (parens = 0 AndAlso t.IsCommaToken)
      charlen += 1
      t = t.NextLogicalToken
      If t Is Nothing Then
        Exit While
      End If
      If t.isLeftParenToken Then
        parens += 1
      End If
      If t.IsRightParenToken Then
        parens -= 1
        If parens = -1 Then
          errror = True
          Exit While
        End If
      End If
    End While
    ar.Add(New TokenCollection(Me, 4, 3 + charlen))
    If errror Then Return ar
    Dim scondStart As Integer = charlen + 5
    'length of len & insert & start commas
    charlen = scondStart
    t = Me.Contents(scondStart)
    parens = 0
    While Not (parens = -1 AndAlso t.IsRightParenToken)
      charlen += 1
      t = t.NextLogicalToken
      If t Is Nothing Then
        Exit While
      End If
      If t.isLeftParenToken Then
        parens += 1
      End If
      If t.IsRightParenToken Then
        parens -= 1
      End If
    End While
    ar.Add(New TokenCollection(Me, scondStart, charlen - 1))
    Return ar
  End Function

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(tokenCollection, startIndex, endIndex)
  End Sub
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
    Dim res As String = MyBase.ToTargetLanguage
    If Trim(res).Length > 2 AndAlso Right(res, 2) = "()" Then
      res = Left(res, res.Length - 2)
    End If
    If res Like "MyBase.*" Then
      res = TargetMyBaseKeyword & "." & Mid(res, 8)
    End If
    Return res
  End Function
End Class
