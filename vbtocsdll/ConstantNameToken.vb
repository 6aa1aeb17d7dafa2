''' <summary>
''' Name token of a Const declarator, created by ConstantDefinition; it also carries optional
''' TypeName and Expression properties.
''' </summary>
Public NotInheritable Class ConstantNameToken
    Inherits VariableConstantNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
        ' A type-level constant whose name matches its enclosing type is renamed, since C# forbids
        ' a member named like its type; a constant inside a routine keeps its name.
        If SameNameAsEnclosingType() AndAlso
           IsNothing(LogicalLine().ContainingRoutineLine()) Then
            RenameToken()
        End If
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection,
                   logicalLineIndex As Integer,
                   value As String,
                   inAttribute As Boolean,
                   pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Property TypeName() As TypeNameToken

    Public Property Expression() As ConstantExpressionTokenCollection

    Public Overrides Function IsConstantNameToken() As Boolean
        Return True
    End Function
End Class
