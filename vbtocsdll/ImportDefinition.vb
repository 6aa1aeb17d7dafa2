''' <summary>
''' Parses Imports statements into definitions and turns each one into a C# using directive, and
''' also handles Inherits lines. ImportsLine.Parse passes the tokens after the keyword to
''' ImportDefinitionCollection, which cuts them at commas into ImportDefinition objects and
''' registers the collection with the file. Each definition records an optional alias, the imported
''' name, generic arguments or an XML namespace, and adds non-XML names to the project's imported
''' namespaces. ToTargetLanguage then picks a plain, static, alias or commented-out using, and
''' ResolveAlias lets lookup map a term through an alias. InheritsLine.Parse sets a class's base
''' type and generic definition, or appends an interface's base interfaces.
''' </summary>
Public NotInheritable Class ImportAliasNameToken : Inherits DefiningIdentifierToken
	Public Sub New()
	End Sub
	Public Sub New(t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(lineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.New(lineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub
	Public Overrides Function IsImportAliasNameToken() As Boolean
		Return True
	End Function
End Class

''' <summary>
''' Holds one clause of an Imports statement; TypeNameString is the text used for keys and
''' comparisons and comes from the TypeName token after parsing, from the raw line for XML
''' namespaces, or from the string constructor.
''' </summary>
Public NotInheritable Class ImportDefinition : Inherits VBConverterObject
	Private m_AliasName As ImportAliasNameToken
	Public TypeName As ImportTypeNameToken
	Dim m_Line As ImportsLine
	Private m_TypeNameString As String
	Public IsXMLNamespace As Boolean
	Public GenericTypeValues As GenericTypeTokenCollection


	Public Sub New()

	End Sub

	''' <summary>
	''' Builds a definition from a name only, with no Line or TypeName; AddImport uses it and
	''' ToTargetLanguage writes the string as given.
	''' </summary>
	Public Sub New(importName As String)
		Me.New
		m_TypeNameString = importName
	End Sub

	Public Sub New(importLine As ImportsLine, startIndex As Integer, endIndex As Integer)
		Me.New
		m_AliasName = Nothing
		TypeName = Nothing
		Me.Line = importLine
		' A clause starting with "<" is an XML namespace: the line text from its first "<" to the
		' end is kept and no type name token is made.
		If importLine.Tokens(startIndex).Value Like "<*" Then
			IsXMLNamespace = True
			m_TypeNameString = Mid(Line.Text, InStr(Line.Text, "<"))
			Exit Sub
		End If

		' An equals sign as the second token marks an alias, so the first token becomes the alias
		' and the token two places later the imported name, as in Imports F = System.IO.
		If endIndex > startIndex + 1 AndAlso
			Me.Line.Tokens(startIndex + 1).IsEqualsToken Then
			Me.m_AliasName = New ImportAliasNameToken(importLine.Tokens.Contents(startIndex))
			Me.TypeName = New ImportTypeNameToken(importLine.Tokens.Contents(startIndex + 2))
		Else
			Me.TypeName = New ImportTypeNameToken(importLine.Tokens.Contents(startIndex))
		End If

		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
			' The search for "(" starts at this clause, so the result is used only if it lies
			' inside this clause and is followed by Of.
			Dim tokenIx As Integer = Me.Line.Tokens.IndexOfFirstTokenType(GetType(LeftParenToken), startIndex)
			If tokenIx <> -1 AndAlso tokenIx > startIndex AndAlso tokenIx < endIndex - 1 AndAlso Line.Tokens(tokenIx + 1).IsOfToken Then
				Dim lpt As Token = Line.Tokens(tokenIx)
				ParseGenericTypeValues(lpt, GenericTypeValues)
			End If
		End If

		If Me.TypeName Is Nothing Then
			importLine.ParseError = True
			Exit Sub
		End If
		m_TypeNameString = TypeName.Value
		' Non-XML names go into the project-wide AllImportedNamespaces, which keeps one entry per
		' name.
		If Not IsXMLNamespace Then Line.File.Project.AllImportedNamespaces.Add(Me.TypeName.Value)
	End Sub

	Public Property TypeNameString() As String
		Get
			Return m_TypeNameString
		End Get
		Set(value As String)
			m_TypeNameString = value
		End Set
	End Property

	Public Property Line() As ImportsLine
		Get
			Return m_Line
		End Get
		Set(value As ImportsLine)
			m_Line = value
		End Set
	End Property

	Public Property AliasName As ImportAliasNameToken
		Get
			Return m_AliasName
		End Get
		Set(value As ImportAliasNameToken)
			m_AliasName = value
		End Set
	End Property

	Function File() As VBFile
		If Line Is Nothing Then
			File = Nothing
		Else
			File = Line.File
		End If
	End Function

	Function Project() As VBProjectFile
		If Line Is Nothing Then
			Project = Nothing
		Else
			Project = Line.Project
		End If
	End Function

	''' <summary>
	''' Prefixes the alias when there is one, so alias F for System.IO gives F=System.IO and the
	''' same name under different aliases gives different keys.
	''' </summary>
	Function Key() As String
		Key = Me.TypeNameString
		If AliasName IsNot Nothing Then
			Key = AliasName.ToTargetLanguage & "=" & Key
		End If
	End Function

	''' <summary>
	''' Decides whether the using stays live: a name matching a referenced assembly is kept, an XML
	''' namespace is not, IsVS2015OrGreater projects keep everything else, and older projects
	''' comment out imports that IsImportedTypeName treats as types; errors default to keeping it.
	''' </summary>
	Private Function ShouldConvert() As Boolean
		Try
			If Project() IsNot Nothing AndAlso Project.References.ContainsAssemblyNamed(TypeName.ToTargetLanguage) Then
				' This namespace name is also the name of an assembly
				Return True
			End If

			If IsXMLNamespace Then Return False

			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
				Return True
			End If

			If IsImportedTypeName() Then
				Return False
			End If

			Return True
		Catch ex As Exception
			HandleException(ex)
			Return True
		End Try
	End Function

	''' <summary>
	''' Treats the import as naming a type when it has generic arguments, or when it resolves to a
	''' source class or structure whose full name differs from the import text plus its last
	''' segment; Imports N resolving to class N.N counts as a namespace, while Imports N.C resolving
	''' to class N.C counts as a type.
	''' </summary>
	Private Function IsImportedTypeName() As Boolean
		If GenericTypeValues IsNot Nothing Then Return True
		Dim d As IIdentifierDefinition = Nothing
		If TypeName IsNot Nothing Then d = TypeName.Definition

		If d IsNot Nothing Then
			If d.IsClassNameToken OrElse d.IsStruct Then
				Dim parts() As String = Split(TypeName.ToTargetLanguage, ".")
				Dim className As String = parts(UBound(parts))

				If d.FullName = TypeName.ToTargetLanguage & "." & className Then
					Return False
				Else
					Return True
				End If

			ElseIf d.IsExternalObject Then
				' External classes are compared against the import text joined with itself; any
				' failure falls through to False.
				Try
					Dim et As ExternalType = CType(d, ExternalType)
					If et.m_Type.IsClass Then
						If et.FullName = TypeName.ToTargetLanguage & "." & TypeName.ToTargetLanguage Then
							Return False
						Else
							Return True
						End If
					End If
				Catch ex As Exception

				End Try

			End If

		End If

		Return False
	End Function

	''' <summary>
	''' Checks in order: names the file reports as invalid become a commented using, XML namespaces
	''' in IsVS2008OrGreater projects become a commented line with a warning, and otherwise a plain,
	''' static or alias form is built and then commented out if ShouldConvert rejects it.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		ToTargetLanguage = ""
		Try

			Dim sourceFile As VBFile = File()
			If sourceFile IsNot Nothing Then
				If sourceFile.IsInvalidNamespace(Me.TypeNameString) Then
					ToTargetLanguage = "//using " & Me.TypeNameString & ";"
					Exit Function
				End If
			End If

			If CurrentProject IsNot Nothing AndAlso
			   CurrentProject.IsVS2008OrGreater() AndAlso
			   IsXMLNamespace Then
				ToTargetLanguage = "//using " & TypeNameString & "; // LorneRex Warning: XML namespaces aren't supported in C#."
				Exit Function
			End If

			Dim decl As String = "using"

			' The static form is used only for unaliased imports that IsImportedTypeName treats as
			' types, and only in IsVS2015OrGreater projects.
			If CurrentProject IsNot Nothing AndAlso
			   CurrentProject.IsVS2015OrGreater AndAlso
			   IsImportedTypeName() AndAlso
			   AliasName Is Nothing Then
				decl &= " static"
			End If

			' A definition built from a string has no TypeName, so the stored text is written
			' directly, and AddImport("System.Linq") yields using System.Linq;.
			If TypeName Is Nothing AndAlso m_TypeNameString <> "" Then
				ToTargetLanguage = decl & " " & m_TypeNameString & ";"
			Else

				If TypeName IsNot Nothing Then
					If AliasName Is Nothing Then
						ToTargetLanguage = decl & " " & TypeName.ToTargetLanguage
					Else
						' Using Alias = NamespaceOrTypeName;
						ToTargetLanguage = "using " & AliasName.ToTargetLanguage & " = " & TypeName.ToTargetLanguage
					End If
				End If

				If GenericTypeValues IsNot Nothing Then
					ToTargetLanguage &= GenericTypeValues.ToTargetLanguage()
				End If

				ToTargetLanguage &= ";"
			End If

			' A rejected import stays visible as a comment and its name is recorded in the file's
			' DeletedImportNames.
			If ShouldConvert() = False Then
				ToTargetLanguage = "//" & ToTargetLanguage
				' need to document commented import
				TypeName.File.DeletedImportNames.Add(TypeNameString)
			End If
		Catch e As Exception
			HandleException(e)
		End Try
	End Function


End Class

Public NotInheritable Class ImportDefinitionCollection : Inherits VBConverterObjectCollection
	Public Sub New()
	End Sub
	''' <summary>
	''' Each pass takes the tokens from i up to the next comma, or through endIndex when none
	''' follows, as one definition, then jumps to the comma so Next resumes after it; Imports A, B =
	''' C.D gives A and then B = C.D.
	''' </summary>
	Public Sub New(line As ImportsLine, startIndex As Integer, endIndex As Integer)
		Me.New
		Dim i As Integer
		Dim id As ImportDefinition
		Dim commai As Integer
		For i = startIndex To endIndex
			Dim t As Token = line.Tokens.Contents(i)
			Dim startIx As Integer = i
			commai = line.IndexOfFirstTokenType(GetType(CommaToken), startIx)
			If commai = -1 Then commai = endIndex + 1
			id = New ImportDefinition(line, startIx, commai - 1)
			Add(id)
			i = commai
		Next i

	End Sub

	''' <summary>
	''' Compares the term's upper-cased text with each alias upper-cased, skipping XML entries; the
	''' first match returns True, giving the term the resolved target, or when unresolved the alias
	''' token itself plus an import-alias namespace flag.
	''' </summary>
	Function ResolveAlias(firstTerm As Term) As Boolean
		Try
			For Each id As ImportDefinition In Contents
				If id.IsXMLNamespace Then Continue For
				Dim aliasName As ImportAliasNameToken = id.AliasName
				If aliasName IsNot Nothing AndAlso aliasName.Value.ToUpper = firstTerm.TermUpper Then

					If id.TypeName IsNot Nothing Then
						id.TypeName.ResolveIdentifier(True)
						If id.TypeName.Definition IsNot Nothing Then
							firstTerm.Definition = id.TypeName.Definition

						Else
							' alias references artificial Namespace Candidate - Resolved later in scoped namespaces.
							firstTerm.Definition = aliasName
							firstTerm.ResolutionType = ResolutionType.IMPORT_ALIAS
							firstTerm.IsNamespace = True
						End If

					End If
					Return True
				End If
			Next

			Return False
		Catch ex As Exception
			HandleException(ex)
			Return False
		End Try
	End Function
	''' <summary>
	''' Adds a string-only definition unless a parsed definition already has the same TypeName text,
	''' ignoring case; entries without a TypeName are not compared.
	''' </summary>
	Sub AddImport(import As String)
		Try
			For Each ni As ImportDefinition In Contents
				If ni Is Nothing OrElse
			   ni.TypeName Is Nothing OrElse
			   ni.TypeName.Value Is Nothing Then Continue For
				If ni.TypeName.Value.ToUpper = import.ToUpper Then Exit Sub
			Next

			Dim nii As New ImportDefinition(import)

			Add(nii)
		Catch e As Exception
			HandleException(e)
		End Try

	End Sub
	''' <summary>
	''' Compares TypeNameString ignoring case, so string-only and XML entries can match as well as
	''' parsed ones.
	''' </summary>
	Public Function Contains(typeString As String) As Boolean
		Dim searchString As String = typeString.ToUpper
		For Each id As ImportDefinition In Contents
			If id.TypeNameString.ToUpper = searchString Then
				Return True
			End If
		Next
		Return False
	End Function
End Class

Public NotInheritable Class ImportedNamespaceIndexedCollection : Inherits VBConverterIndexedObjectCollection
	Public Sub New()
	End Sub
	Overloads Sub Add(nameSpaceName As String)
		' The name is both key and value. The Contains check keeps one entry per name.
		If Not Contains(nameSpaceName) Then Add(nameSpaceName, nameSpaceName)
	End Sub
End Class

Public NotInheritable Class ImportsLine : Inherits NonAggregateLogicalLine
	Dim m_ImportDefinitions As ImportDefinitionCollection
	Public Sub New()
	End Sub
	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Property ImportDefinitions() As ImportDefinitionCollection
		Get
			Return m_ImportDefinitions
		End Get
		Set(value As ImportDefinitionCollection)
			m_ImportDefinitions = value
		End Set
	End Property

	Public Overrides Function IsImportsLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' Needs the keyword plus at least one token; the definitions span the second logical token
	''' through the last and are added to the file's ImportDefinitions.
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		If Me.LogicalTokenCount < 2 Then Return False

		Dim endToken As Token = Me.LastLogicalToken
		If endToken Is Nothing Then Return False
		Me.ImportDefinitions = New ImportDefinitionCollection(Me, Me.SecondLogicalToken.LogicalLineIndex, endToken.LogicalLineIndex)
		Me.File.ImportDefinitions.Add(ImportDefinitions)

		Return True
	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			' Everything is handled by class or structure or module conversion.  We don't want
			' this to convert directly.
			Return False
		End Get
	End Property

	''' <summary>
	''' Each definition adds its own problems after the line's, using the collection that Parse set.
	''' </summary>
	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		For Each id As ImportDefinition In ImportDefinitions.Contents
			id.InsertVBCodeProblems()
		Next
	End Sub
End Class

Public NotInheritable Class ImportsToken : Inherits KeywordToken
	Public Overrides Function IsImportsToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Imports"
		End Get
	End Property
	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return "using"
	End Function
End Class

Public NotInheritable Class ImportTypeNameToken : Inherits TypeNameToken
	Public Sub New()
	End Sub
	Public Sub New(t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(lineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.New(lineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Default Public Overrides ReadOnly Property ResolveTerm(term As Term, Optional identifier As String = "", Optional includeProtected As Boolean = False) As Boolean
		Get
			Return MyBase.ResolveTerm(term, identifier, includeProtected)
		End Get
	End Property
	Public Overrides Function IsImportTypeNameToken() As Boolean
		Return True
	End Function
End Class

Public MustInherit Class InformationFunctionToken : Inherits KeywordToken
	Public Overrides Function IsInformationFunctionToken() As Boolean
		Return True
	End Function
End Class

Public NotInheritable Class InheritsLine : Inherits NonAggregateLogicalLine
	Public Sub New()

	End Sub
	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 1 Then
				Match = False
			ElseIf u.FirstLogicalToken.IsInheritsToken Then
				Match = True
			Else
				Match = False
			End If
		End Get
	End Property
	Public Overrides Function IsInheritsLine() As Boolean
		Return True
	End Function
	''' <summary>
	''' Needs the keyword and a base name; region lines are skipped upward, and a line with no
	''' container is accepted without effect.
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		If LogicalTokenCount < 2 Then Return False
		Dim p As AggregateLogicalLine = Me.Parent
		Do
			If p Is Nothing Then Return True
			If Not p.IsRegionLine Then Exit Do
			p = p.Parent
		Loop

		If p.IsClassLine Then
			Dim cl As ClassLine = p

			' The second logical token is the base class reference, and its token collection's
			' Line is set to the class line.
			cl.SuperclassToken = New SuperclassReferenceToken(Me.SecondLogicalToken)
			cl.SuperclassToken.LogicalLineTokenCollection.Line = cl

			' The inherits token needs to be after the classname
			Dim t As Token = ThirdLogicalToken()
			' When the base name is the last token, this falls through and the line is still
			' accepted by the final Else.
			If t IsNot Nothing Then
				If t.IsLeftParenToken Then
					Dim lp As LeftParenToken = CType(t, LeftParenToken)
					t = t.NextLogicalToken
					If t IsNot Nothing AndAlso t.IsOfToken Then
						' A following (Of ...) group, from the parenthesis through its matching
						' one, is stored as the class's GenericDefinition.
						cl.GenericDefinition = New TokenCollection(Tokens, lp.LogicalLineIndex, lp.MatchingRightParenToken.LogicalLineIndex)
					End If
				End If

				Return True
			End If
		End If

		' For an interface every name after Inherits becomes a base interface, and a later
		' Inherits line appends to the collection made by the first; lines under other containers
		' are accepted with no effect.
		If p.IsInterfaceLine Then
			Dim endToken As Token = Me.LastLogicalToken
			If IsNothing(endToken) Then
				Return False
			Else
				With CType(p, InterfaceLine)
					If .SuperInterfaces Is Nothing Then
						.SuperInterfaces = New ImplementsClauses(Me, Me.SecondLogicalToken.LogicalLineIndex, endToken.LogicalLineIndex)
					Else
						.SuperInterfaces.AddImplementsCauses(Me, Me.SecondLogicalToken.LogicalLineIndex, endToken.LogicalLineIndex)
					End If
				End With
				Return True
			End If

		Else
			Return True
		End If
	End Function
	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			' Everything is handled by class or structure or module conversion.  We don't want
			' this to convert directly.
			Return False
		End Get
	End Property
End Class

Public NotInheritable Class InheritsToken : Inherits KeywordToken
	Public Overrides Function IsInheritsToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Inherits"
		End Get
	End Property
End Class
Public NotInheritable Class InspectorObject
	Inherits VBConverterObject
	Private m_Name As String
	Private m_Value As Object
	Public Sub New()

	End Sub
	''' <summary>
	''' Sets the name and the value through their properties.
	''' </summary>
	Public Sub New(itemName As String, itemValue As Object)
		Me.New
		Me.Name = itemName
		Me.Value = itemValue
	End Sub
	Public Property Name As String
		Get
			Return Me.m_Name
		End Get
		Set(value As String)
			m_Name = value
		End Set
	End Property
	Public Property Value As Object
		Get
			Return Me.m_Value
		End Get
		Set(value As Object)
			m_Value = value
		End Set
	End Property
End Class
