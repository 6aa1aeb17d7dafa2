''' <summary>
''' Identifier token naming a type where it is referenced. Each instance adds itself to the
''' project's TypeNameTokens list when a project exists. Conversion strips the target's special
''' prefix, adds a nullable mark, and marks array parentheses after generic arguments. It also
''' recases System names and maps unsigned integer names to C# keywords. The token resolves member
''' terms through its definition, finds the variable or argument declaration it types to count
''' generic arguments, and checks whether it names a class derived from System.Windows.Forms.Form.
''' </summary>
Public Class TypeNameToken
  Inherits IdentifierReferenceToken

  Public Sub New()
    MyBase.New()
    ' Registration puts every type-name token built under a project into one list; without a
    ' project the token stays unlisted.
    If Project IsNot Nothing Then
      Project.TypeNameTokens.Add(Me)
    End If
  End Sub
  Public Sub New(ByVal t As Token)
    MyBase.New(t)
    If Project IsNot Nothing Then Project.TypeNameTokens.Add(Me)
  End Sub

  Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, _
            ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    ' This overload also checks the list for Nothing before adding, unlike the other two
    ' constructors.
    If Not Project Is Nothing Then
      If Not Project.TypeNameTokens Is Nothing Then
        Project.TypeNameTokens.Add(Me)
      End If
    End If
  End Sub

  Public Overrides Function IsTypeNameToken() As Boolean
    Return True
  End Function
  Public Overrides Function IsTypeReference() As Boolean
    Return True
  End Function

  Public Overrides Function IsFuncToken() As Boolean
    ' True only for the name Func in any letter case; any other name falls through to the Boolean
    ' default, False.
    If Value.ToUpper = "FUNC" Then Return True
  End Function

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim s As String = MyBase.ToTargetLanguage
    ' Drops one leading TargetSpecialChar from the converted name.
    If Left(s, 1) = TargetSpecialChar Then s = Right(s, s.Length - 1)
    ' The ? mark is added only when the current project reports IsVS2008OrGreater and the token is
    ' nullable.
    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
      If IsNullable Then s &= "?"
    End If
    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then 'test here if there are complicated generic arrays specifications here
      Dim t As Token = PrevLogicalToken()
      ' In Of T(), the parenthesis pair after a generic argument gives an array rank, so both ends
      ' are marked as array parentheses.
      If t IsNot Nothing AndAlso t.IsOfToken AndAlso NextLogicalToken() IsNot Nothing AndAlso NextLogicalToken.IsLeftParenToken Then
        With CType(NextLogicalToken, LeftParenToken)
          .SetForArrayTrue()
          .MatchingRightParenToken.SetForArrayTrue()
        End With
      End If
      t = PrevLogicalToken()
      ' After a comma, as in Of K, V(), the Of lies further back, so the loop walks backward to
      ' the parenthesis that opens the enclosing list.
      If t IsNot Nothing AndAlso t.IsCommaToken AndAlso NextLogicalToken() IsNot Nothing AndAlso NextLogicalToken.IsLeftParenToken Then
        'if we have a comma then we must find the ( that starts the function call
        t = PrevLogicalToken()
        Dim nbrRightParens As Integer = 0
        Do While t IsNot Nothing
          If t.IsLeftParenToken Then
            ' Walking backward, each left parenthesis adds one and each right one subtracts one,
            ' so a count of 1 marks a left parenthesis with no match before this token.
            nbrRightParens += 1
            If nbrRightParens = 1 Then 'handle it here
              ' If that list starts with Of, this token's own following parentheses are marked;
              ' otherwise the walk stops.
              If t.NextLogicalToken.IsOfToken Then
                With CType(NextLogicalToken, LeftParenToken)
                  .SetForArrayTrue()
                  .MatchingRightParenToken.SetForArrayTrue()
                End With
              Else
                Exit Do
              End If
            End If
          ElseIf t.IsRightParenToken Then
            nbrRightParens -= 1
          End If
          t = t.PrevLogicalToken
        Loop
      End If
    End If
    ' The designer's MySettings class becomes Settings, but only inside Settings.Designer.vb.
    If s = "MySettings" AndAlso File.FileNameWithoutDirectory.ToUpper = "SETTINGS.DESIGNER.VB" Then
      Return "Settings"
    End If
    Dim upperName As String = s.ToUpper
    ' Only the System prefix is recased: system.text.Encoding becomes System.Text.Encoding. The
    ' Mid assignment overwrites characters in place and keeps the length.
    If upperName Like "SYSTEM.*" OrElse upperName = "SYSTEM" Then
      Mid(s, 1, 6) = "System"
      If upperName Like "SYSTEM.TEXT*" Then
        Mid(s, 1, 11) = "System.Text"
      ElseIf upperName Like "SYSTEM.TYPE*" Then
        Mid(s, 1, 11) = "System.Type"
      End If
    End If

    ' Matched on the name as upper-cased before the System rewrite; only these three unsigned
    ' names change, and all others keep s.
    Select Case upperName
      Case "UINT64"
        s = "ulong"
      Case "UINT32"
        s = "uint"
      Case "UINT16"
        s = "ushort"

    End Select

    Return s
  End Function

  ''' <summary>
  ''' The C# type as written in a cast: the converted type without a nullable mark.
  ''' </summary>
  Public Function To_CS_ForCastType() As String
    Dim s As String = ToTargetLanguage()
    If s.EndsWith("?") Then s = Left(s, s.Length - 1)
    Return s
  End Function

  Default Public Overrides ReadOnly Property ResolveTerm(ByVal lookupTerm As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    Get
      If LastTerm() Is Nothing Then Return False

      ' Resolution happens on demand, and the IsResolving check keeps a resolution already under
      ' way from starting again.
      If Not LastTerm.IsResolved AndAlso Not IsResolving Then
        ResolveIdentifier(True)
      End If

      If IsNothing(Definition) Then Return False

      If Definition IsNot Nothing AndAlso Definition.IsSubNameToken Then
        Dim st As SubNameToken = CType(Definition, SubNameToken)
        ' A name that resolves to a constructor is looked up in the type containing that
        ' constructor.
        If st.LogicalLine.IsConstructorLine Then
          Return st.LogicalLine.ContainingTypeLine.Name.ResolveTerm(lookupTerm, identifier, False)
        End If
      End If
      Return Definition.ResolveTerm(lookupTerm, identifier, False)

    End Get
  End Property

  Public Overrides Function IsTypeWithDefaultProperty() As Boolean
    Dim t As IIdentifierDefinition = Type()
    If IsNothing(t) Then Return False
    ' A token typed as itself would recurse without end, so it answers False.
    If t Is Me Then Return False
    Return t.IsTypeWithDefaultProperty()
  End Function

  Public Function VariableDefinition() As VariableDefinition

    Try
      If LogicalLine() IsNot Nothing AndAlso LogicalLine.IsVariableDeclarationLine() Then
        With CType(LogicalLine(), VariableDeclarationLine)
          If .Definitions IsNot Nothing Then
            For Each v As VariableDefinition In .Definitions.Contents
              ' Finds the definition whose type token is this very instance; class-name tokens are
              ' skipped.
              If v IsNot Nothing AndAlso v.Type IsNot Nothing AndAlso v.Type.IsTypeNameToken() AndAlso Not v.Type.IsClassNameToken Then
                If CType(v.Type, TypeNameToken) Is Me Then Return v
              End If
            Next
          End If
        End With
      End If
      Return Nothing
    Catch ex As Exception
      HandleException(ex)
      Return Nothing
    End Try
  End Function

  Public Function GenericIdentifier() As String
    ' Generic names apply only when the project reports IsVS2005OrGreater; otherwise the result is
    ' an empty string.
    If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2005OrGreater Then Return ""
      Dim v As VariableDefinition = VariableDefinition()
    Dim genericSpec As GenericTypeTokenCollection = Nothing
    ' Outside a variable declaration, the generic values come from the routine argument that
    ' contains this token.
    If v Is Nothing Then
      If Arguments IsNot Nothing Then
        Dim arg As ArgumentDefinition = Arguments.ArgumentDefinitionContainingToken(Me)
        If arg IsNot Nothing Then genericSpec = arg.GenericTypeValues
      End If
    Else
      genericSpec = v.GenericTypeValues
    End If
    If genericSpec IsNot Nothing Then
      If genericSpec.ContentsCount > 0 Then
        ' Builds the CLR generic name: List with one argument gives List`1.
        If genericSpec.NbrArguments > 0 Then Return Value() & "`" & genericSpec.NbrArguments
      End If
    End If
    Return ""
  End Function
  Public Function NbrGenericArguments() As Integer
    ' Same lookup as GenericIdentifier, but it returns the argument count, or 0 when no generic
    ' values are found.
    If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2005OrGreater Then Return 0
      Dim v As VariableDefinition = VariableDefinition()
    Dim genericSpec As GenericTypeTokenCollection = Nothing
    If v Is Nothing Then
      If Arguments IsNot Nothing Then
        Dim arg As ArgumentDefinition = Arguments.ArgumentDefinitionContainingToken(Me)
        If arg IsNot Nothing Then genericSpec = arg.GenericTypeValues
      End If
    Else
      genericSpec = v.GenericTypeValues
    End If
    If genericSpec IsNot Nothing Then
      Return genericSpec.NbrArguments
    End If
    Return 0
  End Function

  Public Function ReferencesForm() As Boolean

    Try
      If Definition IsNot Nothing AndAlso Definition.IsClassNameToken AndAlso CType(Definition, ClassNameToken).LogicalLine.IsClassLine() Then
        Dim c As ClassLine = CType(CType(Definition, ClassNameToken).LogicalLine, ClassLine)
        If c.FullName = "System.Windows.Forms.Form" Then Return True
        Dim p As IClassDefinition = c.Superclass
        ' Walks the superclass chain; the name comparison is exact and case-sensitive.
        Do Until p Is Nothing
          If p.FullName = "System.Windows.Forms.Form" Then Return True
          p = p.Superclass
        Loop
      End If
      Return False
    Catch ex As Exception
      HandleException(ex)
      Return False
    End Try
  End Function

End Class
