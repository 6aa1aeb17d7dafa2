''' <summary>
''' Base for tokens that name a variable or constant. Its answers come from the attached Definition
''' and that definition's Type. IsArray, ResolveTerm, Type and IsEnumMemberNameToken all read
''' Definition, and when it is Nothing they return False, Nothing or the base answer. The Type
''' setter discards its value, so the type can only change through Definition.
''' </summary>
Public MustInherit Class VariableConstantNameToken : Inherits DefiningIdentifierToken
Public Property Definition As VariableConstantDefinition
Protected Sub New()
End Sub
Protected Sub New(ByVal t As Token)
    MyBase.New(t)
End Sub
Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
    MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
End Sub
Protected Sub New(ByVal s As String)
    MyBase.New(s)
End Sub

Public Overrides ReadOnly Property IsArray() As Boolean
Get
	If IsNothing(Definition) Then Return False
	If IsNothing(Definition.ArrayDefinition) Then Return False
	' An ArrayDefinition with no contents counts as not an array. A name with an empty
	' ArrayDefinition therefore yields False here.
	If Definition.ArrayDefinition.ContentsCount() > 0 Then
        Return True
    Else
        Return False
    End If
End Get
End Property

Public Overrides Function IsVariableConstantNameToken() As Boolean

    Return True
    
End Function

Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term,  Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
Get

	If Definition Is Nothing Then Return False
	' An array name first tries the members of System.Array, so a term that Array resolves
	' succeeds before the declared type is consulted.
	If IsArray AndAlso ExternalType.InstanceFor(GetType(Array)).ResolveTerm(term, "", False) Then Return True

	Dim t As IIdentifierDefinition = Definition.Type
	If t Is Nothing Then Return False
	
	' Returns False when a non-class type token's definition is this very token, instead of
	' resolving the term through a type that leads back here.
	If t.IsClassNameToken = False AndAlso t.IsTypeNameToken AndAlso CType(t, TypeNameToken).Definition Is Me Then Return False
	
	' The type of a variable constant name token can be any type of identifier
	Return Definition.Type.ResolveTerm(term, identifier, False)
End Get
End Property 

Public Overrides Function IsTypeDefinition() As Boolean
Try

	If Not Definition Is Nothing AndAlso Not Definition.Type Is Nothing Then
		' The cast throws when the type is not a TypeNameToken, and the Catch turns that into
		' False. Only a type token whose text is exactly "Type" gives True.
		If  CType(Definition.Type, TypeNameToken).Value = "Type" Then
			Return True
	    End If
		Return False
	End If
	Return False
    
 Catch Ex As Exception
 Return False
End Try
End Function 

Public Overrides Overloads Function IsShared() As Boolean
	Try
		' Shared-ness is read from the modifiers of the enclosing declaration line. A name on any
		' other kind of line reports False. Failures are passed to HandleException and also give
		' False.
		Dim file As LogicalLine = LogicalLine()
    If file.IsVariableConstantDeclarationLine() Then
		Return CType(file, VariableConstantDeclarationLine).Modifiers.IsShared
    Else
		Return False
	End If
Catch e As Exception
	HandleException(Project, e)
	Return False
End Try
End Function 

Public Overrides Property Type As IIdentifierDefinition
Get
	If IsNothing(Definition) Then Return Nothing
	Return Definition.Type
End Get
Set   
' Specific types inheriting from this object must implement this property
' Make sure nothing happens in implementations not defining this property
End Set
End Property

Public Overrides Overloads Function IsEnumMemberNameToken() As Boolean
	' A variable whose non-class type token points at an enum definition counts as an enum member
	' name. Every other case defers to the base class.
	If Not  Type Is Nothing AndAlso  Type.IsTypeNameToken AndAlso Not  Type.IsClassNameToken Then
		Dim e As IIdentifierDefinition = CType(Type, TypeNameToken).Definition
		If Not e Is Nothing AndAlso e.IsEnumNameToken Then Return True
	End If
	Return MyBase.IsEnumMemberNameToken()
End Function 
End Class 
