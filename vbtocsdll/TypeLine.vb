''' <summary>
''' Abstract logical line for a type declaration. It holds the type's implemented interfaces,
''' default property and generic parameter list, and finds child routines by case-insensitive name.
''' Parsing forces Public when no visibility is given, and it collects the tokens inside the first
''' parentheses as generic definitions.
''' </summary>
Public MustInherit Class TypeLine
  Inherits NamedAggregrateLogicalLine

  Private m_DefaultProperty As PropertyLine

  Private _Interfaces As ImplementsClauses
  Private _genericTypeDefinitions As GenericTypeDefinitionCollection
  Public Property Interfaces As ImplementsClauses
    Get
      ' Created on first read, so callers get Nothing only if they set it.
      If _Interfaces Is Nothing Then _Interfaces = New ImplementsClauses
      Return _Interfaces
    End Get
    Set(value As ImplementsClauses)
      _Interfaces = value
    End Set
  End Property
  Public Property DefaultProperty() As PropertyLine
    Get
      Return m_DefaultProperty
    End Get
    Set(ByVal Value As PropertyLine)
      m_DefaultProperty = Value
    End Set
  End Property

  Protected Sub New()
    MyBase.New()
  End Sub
  Protected Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub

  Public Property GenericTypeDefinitions As GenericTypeDefinitionCollection
    Get
      ' Unlike Interfaces, this stays Nothing when the declaration has no generic list.
      Return _genericTypeDefinitions
    End Get
    Set(value As GenericTypeDefinitionCollection)
      _genericTypeDefinitions = value
    End Set
  End Property

  Public Overrides Function IsTypeLine() As Boolean
    Return True
  End Function

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return ""
  End Function

  Public Function ChildRoutineNamed(ByVal name As String) As RoutineLineAbstract

    Try
      For Each l As RoutineLineAbstract In AllRoutineLineAbstractLines().Contents
        ' Names are compared upper-cased, so matching ignores case.
        If l.Name.Value.ToUpper = name.ToUpper Then
          Return l
        End If
      Next
      Return Nothing
    Catch ex As Exception
      HandleException(ex)
      Return Nothing
    End Try
  End Function

  Public Function ChildRoutineExists(ByVal name As String) As Boolean

    Try
      If ChildRoutineNamed(name) Is Nothing Then Return False
      Return True
    Catch ex As Exception
      HandleException(ex)
      Return False
    End Try
  End Function
  Protected Overrides Function Parse() As Boolean
    If Not MyBase.Parse Then Return False

    If Not Modifiers.IsVisibilitySpecified Then Modifiers.ForcePublic()

    ' The first left parenthesis on the line opens the generic list, as in Class Box(Of T); with
    ' none, there is nothing to collect.
    Dim i As Integer = IndexOfFirstTokenType(GetType(LeftParenToken), 0)
    If i = -1 Then Return True

    Dim k As Integer = 0

    Dim r As RightParenToken = CType(Tokens.Contents(i), LeftParenToken).MatchingRightParenToken
    ' An unmatched parenthesis fails the parse.
    If r Is Nothing Then Return False

    k = r.LogicalLineIndex

    If k = -1 Then
      Return False
    End If

    'Then we have our definitions

    If i = k - 1 Then
      Return True
    End If

    ' For Class Box(Of T), with ( at 2 and ) at 5, tokens 3 to 4 (Of T) go into the collection.
    _genericTypeDefinitions = New GenericTypeDefinitionCollection(Me, i + 1, k - 1)
    Return True

  End Function
End Class
