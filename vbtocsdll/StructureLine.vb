''' <summary>
''' Recognises a VB Structure declaration line and writes the C# struct header. Through
''' IdentifyingTokenType and the Create overrides, the base TypeLine is given StructureToken as the
''' line's marker and builds structure-specific modifier and name tokens. ToTargetLanguage builds
''' the header from several parts in order: the base output, any modifiers, the structure keyword
''' and name, generic parameters in IsVS2005OrGreater projects, and the implemented interfaces after
''' a colon.
''' </summary>
Public Class StructureLine
    Inherits TypeLine

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(StructureToken)
        End Get
    End Property

    Public Overrides Function IsStructureLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection(tokens As TokenCollection, startIndex As Integer, endIndex As Integer) As ModifierTokenCollection
        Return New StructureModifierTokenCollection(tokens,startIndex,endIndex)
    End Function

    Protected Overrides Function CreateNameToken(t As Token) As AggregateNameToken
        Return New StructureNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            ' An EndToken marks End Structure, so such lines are rejected; a line with no logical
            ' tokens never matches.
            If u.Tokens.AnyTokenIs(GetType(StructureToken)) AndAlso (Not u.Tokens.AnyTokenIs(GetType(EndToken))) Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage
        Dim mods As String = Modifiers.ToTargetLanguage()
        ' The separating space is added only when modifiers exist, so a structure without them
        ' leaves no stray space.
        If mods.Length > 0 Then s = s & mods & " "
        s = s & TargetStructureKeyword & " " & Name.ToTargetLanguage()
        ' Generic parameters are emitted only for IsVS2005OrGreater projects and come straight
        ' after the name.
        If (CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2005OrGreater) Then
            Dim g As GenericTypeDefinitionCollection = GenericTypeDefinitions
            If g IsNot Nothing Then
                s = s & g.ToTargetLanguage()
            End If
        End If

        ' Interfaces are joined after a colon with commas; for example, IA and IB give " : IA,
        ' IB". With no interfaces, the header ends at the name or the generic list.
        Dim firstLine As Boolean = True
        For Each i As ImplementsClause In Interfaces.Contents
            If firstLine Then
                firstLine = False
                s = s & " : " & i.ToTargetLanguage()
            Else
                s = s & ", " & i.ToTargetLanguage()
            End If
        Next

        Return s
    End Function
End Class

''' <summary>
''' Modifier collection type for structures; it adds nothing to ModifierTokenCollection beyond its
''' distinct type.
''' </summary>
Public NotInheritable Class StructureModifierTokenCollection
    Inherits ModifierTokenCollection
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection,startIndex,endIndex)
    End Sub
End Class

''' <summary>
''' Name token for a structure; IsStruct returns True so code that checks a type name can tell it is
''' a structure.
''' </summary>
Public NotInheritable Class StructureNameToken
    Inherits TypeToken
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection,logicalLineIndex As Integer, value As String, InAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection,logicalLineIndex, value, InAttribute, pos)
    End Sub
    Public Overrides Function IsStructureNameToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsStruct() As Boolean
        Return True
    End Function
End Class

''' <summary>
''' Keyword token for Structure, which ToTargetLanguage spells struct in C#.
''' </summary>
Public NotInheritable Class StructureToken
    Inherits KeywordToken
    Public Overrides Function IsStructureToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Structure"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "struct"
    End Function
End Class
