''' <summary>
''' Name token that defines a type. Member lookups go to the identifiers of its type line, and the
''' default-property queries read that line's DefaultProperty.
''' </summary>
Public Class TypeToken
  Inherits AggregateNameToken

  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(ByVal t As Token)
    MyBase.New(t)
  End Sub

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, _
            ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
  End Sub

  Public Overrides Function IsTypeToken() As Boolean

    Return True
  End Function

  Public Overrides Function IsTypeDefinition() As Boolean
    Return True
  End Function

  Default Public Overrides ReadOnly Property ResolveTerm(ByVal lookupTerm As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    Get
      ' Only a TypeLine holds an identifier table; on any other line nothing resolves.
      If LogicalLine.IsTypeLine() Then
        Return CType(LogicalLine, TypeLine).Identifiers.ResolveTerm(lookupTerm, "")
      End If
      Return False
    End Get
  End Property

  Public Overrides Function DefaultPropertyType() As IIdentifierDefinition

    Try
      ' The cast throws when the line is not a TypeLine, and the catch turns that into Nothing.
      With CType(LogicalLine(), TypeLine)
        If .DefaultProperty Is Nothing Then
          Return Nothing
        Else
          Return .DefaultProperty.Type
        End If
      End With
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Overrides Function IsTypeWithDefaultProperty() As Boolean

    Try
      ' Uses the same cast guard as DefaultPropertyType: any failure, including a line that is not
      ' a type line, answers False.
      With CType(LogicalLine(), TypeLine)
        If .DefaultProperty Is Nothing Then
          Return False
        Else
          Return True
        End If
      End With
    Catch ex As Exception
      Return False
    End Try
  End Function

End Class
