''' <summary>
''' Type-name token whose conversion appends the generic definition of the class line that owns it.
''' ClassLine finds that class only when the token's logical line has a class line as its parent.
''' Otherwise GenericDefinition returns Nothing and the base name is written alone.
''' </summary>
Public NotInheritable Class SuperclassReferenceToken
    Inherits TypeNameToken
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub
    Public Overrides Function IsSuperclassReferenceToken() As Boolean
        Return True
    End Function
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection,logicalLineIndex As Integer, value As String, InAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection,logicalLineIndex, value, InAttribute, pos)
    End Sub
    Public Function ClassLine() As ClassLine
        If LogicalLine.Parent.IsClassLine Then
            ' The parent of the token's logical line is the class this token belongs to; any other
            ' parent gives Nothing.
            Return DirectCast(LogicalLine.Parent,ClassLine)
        End If
        Return Nothing
    End Function
    Public Function GenericDefinition() As TokenCollection
        Dim cl As ClassLine = ClassLine
        If cl IsNot Nothing Then Return cl.GenericDefinition
        Return Nothing
    End Function
    ''' <summary>
    ''' The class's generic definition text is appended directly after the base name, with no
    ''' separator.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage
        Dim g As TokenCollection = GenericDefinition
        If g IsNot Nothing Then
            s = s & g.ToTargetLanguage
        End If
        Return s
    End Function

    Public Overrides Function IsTypeReference() As Boolean
        Return True
    End Function
End Class
