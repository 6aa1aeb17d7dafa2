''' <summary>
''' Statement tokens forming a collection expression, used to find the collection's element type and
''' to give array initializers numeric defaults. CollectionItemType takes the element type either
''' from the first generic argument in the target type name or from the declaration of the variable
''' the expression names. ToTargetLanguage gives Nothing items the value 0 before the base class
''' converts the tokens.
''' </summary>
Public NotInheritable Class CollectionExpressionTokenCollection
Inherits StatementTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    ''' <summary>
    ''' Returns Nothing whenever no element type can be found, including when TypeToTargetType
    ''' reports an array.
    ''' </summary>
    Public Function CollectionItemType() As IIdentifierDefinition
        Dim isArray As Boolean = False
        Dim resolvedType As IIdentifierDefinition = Me.Type(False)
        Dim targetType As String = Me.TypeToTargetType(isArray)
        If Not isArray Then
            ' The generic type name is read in runtime form, with arguments inside [[ ]], e.g.
            ' "System.Collections.Generic.List`1[[System.String, mscorlib]]" yields
            ' "System.String", the text up to the first comma.
            If (targetType Like "System.Collections.Generic*") Then
                ' *** Get the 1st type argument from between the square brackets
                Dim variableTypeArguments As String
                Dim typeArgumentsStart As Integer = InStr(targetType, "[[")
                If typeArgumentsStart > 0 Then
                    variableTypeArguments = Split(Mid(targetType, typeArgumentsStart + 2), ",")(0)

                    ' The argument is resolved by parsing a throwaway line "dim a as <type>". The
                    ' line and its type-name token are attached to this expression's file, so the
                    ' lookup runs in that file's context.
                    Dim varDecl As VariableDeclarationLine = CType(ModMain.LogicalLineFromString("dim a as " & variableTypeArguments), VariableDeclarationLine)
                    varDecl.File = Me.FirstLogicalToken.File
                    Dim variableTypeName As TypeNameToken = CType(CType(varDecl.Definitions(0), VariableDefinition).Type, TypeNameToken)
                    variableTypeName._File = Me.FirstLogicalToken.File
                    variableTypeName.ResolveIdentifier(True)
                    If Not variableTypeName.Definition Is Nothing Then
                        Return variableTypeName.Definition
                    End If
                End If
            ElseIf Not resolvedType Is Nothing Then
                isArray = False
                ' When the expression is a variable name, its definition supplies the item type.
                ' Its generic type values are tried first, then the declared type for an array
                ' declaration.
                If Me.Type(isArray).IsVariableNameToken Then
                    isArray = False
                    Dim vd As VariableDefinition = CType(CType(Me.Type(isArray), VariableNameToken).Definition, VariableDefinition)
                    If Not vd.GenericTypeValues Is Nothing Then
                        Dim itemType As IIdentifierDefinition = vd.GenericTypeValues.ItemDefinition
                        If Not itemType Is Nothing Then
                            Return itemType
                        End If
                    End If
                    If Not vd.ArrayDefinition Is Nothing Then
                        If Not vd.Type Is Nothing Then
                            Return vd.Type
                        End If
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' *** If we have create array filled with NULLs, see if the variable is really an integer - we need a default value
        Dim mixedTokensCount As Integer = 0
        Dim emptyItemsCount As Integer = 0
        Dim integerItemsCount As Integer = 0
        ' Only an initializer of more than two tokens, opened and closed by array tokens, is
        ' counted, and commas are skipped.
        If Me.ContentsCount > 2 AndAlso Me.FirstLogicalToken.IsArrayStartToken AndAlso Me.LastLogicalToken.IsArrayEndToken Then
            For Each t As Token In Me.Contents
                If Not t.IsArrayStartToken AndAlso Not t.IsArrayEndToken AndAlso Not t.IsCommaToken Then
                    If t.IsNothingToken Then
                        emptyItemsCount += 1
                    ElseIf t.IsNumericToken Then
                        integerItemsCount += 1
                    Else
                        mixedTokensCount += 1
                    End If
                End If
            Next t
        End If
        ' The override applies only when the items are all numbers and Nothing, with at least one
        ' of each. E.g. {1, Nothing, 3} has its Nothing set to "0", while {Nothing, Nothing} and
        ' {1, x, Nothing} are left as they are.
        If mixedTokensCount = 0 And 0 < integerItemsCount And 0 < emptyItemsCount Then
            For Each t As Token In Me.Contents
                If t.IsNothingToken Then
                    CType(t, NothingToken).OverrideValue = "0"
                End If
            Next t
        End If
        Return MyBase.ToTargetLanguage(qualifier)
    End Function

End Class
