''' <summary>
''' Represents a decimal literal token. Its C# text comes from DecimalToCSharp, with attribute
''' context handled afterwards, and its definition always resolves to the framework Decimal type.
''' </summary>
Public NotInheritable Class DecimalToken
    Inherits IntegerTypeToken

#Region "Public Properties"
    Public Overrides Function IsDecimalToken() As Boolean
        Return True
    End Function
#End Region
#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub
#End Region
#Region "Public Methods"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Converts the token's source text to its C# form first, so the attribute rule below works
        ' on converted text.
        Dim s As String = DecimalToCSharp(Value)
        ' Inside an attribute, every M is removed from the text, because C# does not allow decimal
        ' as an attribute argument type.
        If IsInAttribute Then s = Replace(s, "M", "")
        Return s
    End Function

    Public Overrides Function Definition() As IIdentifierDefinition
        ' The same definition is returned for every decimal token, whatever its value.
        Return ExternalType.InstanceFor(GetType(Decimal))
    End Function
#End Region
End Class
