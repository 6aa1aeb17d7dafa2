''' <summary>
''' Token range that holds a Const's value and is linked to its ConstantDefinition; its conversion
''' has a special case for Asc applied to a character literal.
''' </summary>
Public NotInheritable Class ConstantExpressionTokenCollection
    Inherits VariableConstantInitializerTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tokenCollection As TokenCollection,
            startIndex As Integer,
            endIndex As Integer,
            definition As ConstantDefinition)
        MyBase.New(tokenCollection, startIndex, endIndex, definition)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' An expression of exactly four tokens, Asc ( c ), is replaced by the converted character
        ' literal alone when Asc resolves to Microsoft.VisualBasic.Strings.Asc; for example,
        ' Asc("A"c) becomes just the literal. Every other expression uses the base conversion.
        If ContentsCount() = 4 AndAlso
           FirstToken.IsIdentifierReferenceToken() AndAlso
               CType(FirstToken, IdentifierReferenceToken).Definition IsNot Nothing AndAlso
               CType(FirstToken, IdentifierReferenceToken).Definition.FullName() = "Microsoft.VisualBasic.Strings.Asc" AndAlso
           SecondToken.IsLeftParenToken() AndAlso
           ThirdToken.IsCharacterToken() AndAlso
           FourthToken.IsRightParenToken() Then
            Return ThirdToken.ToTargetLanguage()
        End If
        Return MyBase.ToTargetLanguage(qualifier)
    End Function
End Class
