Public MustInherit Class LiteralToken
    Inherits ValueToken

#Region "Methods"

    '*************************************************************************************
    'Definition
    '
    'Written On: 1/10/11
    '
    'Purpose: Return the definition
    '*************************************************************************************
    MustOverride Function Definition() As IIdentifierDefinition

    '*************************************************************************************
    'New
    '
    'Written On: 11/17/12
    '
    'Purpose: Create the object
    '*************************************************************************************
    Protected Sub New()

        MyBase.New()

    End Sub

    '*************************************************************************************
    'New
    '
    'Written On: 11/17/12
    '
    'Purpose: Create a copy of the passed token
    '*************************************************************************************
    Protected Sub New(ByVal t As Token)

        MyBase.New(t)

    End Sub

    '*************************************************************************************
    'New
    '
    'Written On: 2/10/11
    '
    'Purpose: Create the object
    '*************************************************************************************
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String,
                      ByVal isInAttribute As Boolean, ByVal pos As Integer)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)

    End Sub

    '*************************************************************************************
    'ConvertToCollectionInitializerFieldType
    '
    'Purpose: Convert to the collection initializer field type
    '*************************************************************************************
    Protected Sub ConvertToCollectionInitializerFieldType(ByRef exp As String)

        ' Only an assignment of a literal to an identifier inside a With block is converted. In
        ' every other case exp is returned unchanged.
        Try

            'make sure this is an instances of a With block assignment line

            If Not LogicalLine() Is Nothing AndAlso LogicalLine().HasWithToken = False Then
                Return
            End If

            Dim t As Token

            t = PrevLogicalToken()

            ' The token before the literal must be an assignment "=" rather than a comparison.
            If t Is Nothing OrElse t.IsEqualsToken = False OrElse CType(t, EqualsToken).EqualsType <> EqualsTypeEnum.Assignment Then
                Return
            End If

            t = t.PrevLogicalToken

            If t.IsIdentifierReferenceToken = False Then
                Return
            End If

            Dim fromDefinition As IIdentifierDefinition

            fromDefinition = CType(t, IdentifierReferenceToken).Definition

            ' Without a resolved type for the assigned identifier there is nothing to convert to.
            If fromDefinition Is Nothing OrElse fromDefinition.Type Is Nothing OrElse fromDefinition.Type.Type Is Nothing Then
                Return
            End If

            ' Passes the assigned identifier's type name and then this literal's own type name.
            ' Definition() must therefore return a definition with a type.
            exp = ConvertToTypeDontForce(exp, fromDefinition.Type.Type.FullName, Definition().Type.FullName, Nothing, Nothing)

            Return

        Catch ex As Exception
            ' Errors are reported rather than raised. exp changes only if the conversion
            ' completed.
            HandleException(ex)
        End Try

    End Sub

    '*************************************************************************************
    'IsLiteralToken
    '
    'Written On: 5/5/11
    '
    'Purpose: Returns true if this token is a literal token
    '*************************************************************************************
    Overrides Function IsLiteralToken() As Boolean
        Return True
    End Function

#End Region

End Class
