''' <summary>
''' Collects and converts the interface lists of Implements lines and of interface Inherits lines.
''' ImplementsClauses splits a token range at commas outside parentheses and builds one
''' ImplementsClause per piece. Each clause keeps its tokens in order, wraps identifier references
''' as InterfaceReferenceToken and folds a generic (Of ...) group into one
''' GenericTypeDefinitionCollection. ImplementsLine.Parse climbs past region lines to the enclosing
''' type line and appends its range to that type's Interfaces, while the line itself is never
''' emitted. Callers then read comma-joined target text, short member names, full interface names or
''' event handler names from the clauses.
''' </summary>
Public Class ImplementsClause : Inherits VBConverterObjectCollection
	Public Sub New()
	End Sub
	''' <summary>
	''' Walks the tokens from startIndex to endIndex inclusive; an exception ends the walk and goes
	''' to HandleException, so the clause keeps whatever was added before the failure.
	''' </summary>
	Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
		Me.New
		Try
			Dim i As Integer
			For i = startIndex To endIndex
				Dim t As Token = line.Tokens(i)
				Dim type As GenericTypeDefinitionCollection
				' Generic arguments are recognized only when a current project exists and reports
				' IsVS2005OrGreater; otherwise the parenthesis and Of are added as ordinary
				' tokens.
				If CurrentProject IsNot Nothing AndAlso
				 CurrentProject.IsVS2005OrGreater AndAlso
				 t.IsLeftParenToken() Then
					Dim oft As Token = t.NextLogicalToken
					If oft IsNot Nothing AndAlso oft.IsOfToken Then
						Dim rpt As RightParenToken = (CType(t, LeftParenToken)).MatchingRightParenToken
						' The collection covers only the tokens strictly between the parentheses,
						' so for I ( Of T ) at indexes 0 to 4 it gets indexes 2 to 3, the Of and
						' the T.
						type = New GenericTypeDefinitionCollection(t.LogicalLine, t.LogicalLineIndex + 1, rpt.LogicalLineIndex - 1)
						Contents.Add(type)
						' Setting i to the right parenthesis makes Next resume after it, so the
						' generic tokens are not added a second time.
						i = rpt.LogicalLineIndex
						Continue For
					End If
				End If
				If t.IsIdentifierReferenceToken Then
					' Wrapping identifier references lets NameToTargetLanguage, EventHandlerName
					' and FullInterfaceNameFor pick them out as interface references.
					Add(New InterfaceReferenceToken(t))
				Else
					Add(t)
				End If
			Next
		Catch ex As Exception
			HandleException(ex)
		End Try
	End Sub
	''' <summary>
	''' Concatenates each item's target text with no separator; on failure the text built so far is
	''' returned.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim buf As New System.Text.StringBuilder
		Dim vbco As VBConverterObject
		Try
			For Each vbco In Contents
				buf.Append(vbco.ToTargetLanguage())
			Next

			ToTargetLanguage = buf.ToString
		Catch e As Exception
			HandleException(e)
			ToTargetLanguage = buf.ToString
		End Try
	End Function
	''' <summary>
	''' Only the last item is examined; its definition is resolved on first request and kept on the
	''' token, and Nothing is returned when the last item is not an identifier reference.
	''' </summary>
	Function Definition() As IIdentifierDefinition
		If Last.IsIdentifierReferenceToken Then
			Dim irt As IdentifierReferenceToken = Last
			If irt.Definition Is Nothing Then irt.ResolveIdentifier(True)
			Definition = irt.Definition
		Else
			Definition = Nothing
		End If
	End Function
	''' <summary>
	''' Scans backward for the last token, skipping generic collections, and keeps only its final
	''' dotted segment with "()" removed, so a resolved Ns.IFoo.Bar() gives Bar; an empty string
	''' means the clause holds no token.
	''' </summary>
	Function NameToTargetLanguage() As String
		Dim i As Integer
		For i = ContentsCount - 1 To 0 Step -1
			If CType(Contents(i), VBConverterObject).IsToken Then
				Dim tokName As Token = Contents(i)
				Dim name As String = ""
				If tokName.IsInterfaceReferenceToken Then
					Dim irt As InterfaceReferenceToken = tokName
					irt.ResolveIdentifier(True)
					If irt.Definition IsNot Nothing Then name = irt.Definition.ToTargetLanguage
				End If
				' The token's own text is the fallback when it is not an interface reference or
				' its definition could not be resolved.
				If name = "" Then name = tokName.ToTargetLanguage
				Dim parts() As String = name.Split("."c)
				name = parts(parts.Length - 1)
				name = Replace(name, "()", "")
				Return name
			End If
		Next i
		Return ""
	End Function
	''' <summary>
	''' An unresolved clause counts as external, so both a missing definition and an
	''' IsExternalObject definition give True.
	''' </summary>
	Function HasExternalDefinition() As Boolean
		If Definition() Is Nothing Then
			Return True
		Else
			If Definition.IsExternalObject Then
				Return True
			Else
				Return False
			End If
		End If
	End Function
	''' <summary>
	''' Joins the interface reference items with underscores and appends EventHandler, so items A
	''' and B give A_BEventHandler; an empty string is returned when the first item is an interface
	''' reference resolved to an external object.
	''' </summary>
	Function EventHandlerName() As String
		EventHandlerName = ""
		Try
			Dim num As Integer = 0
			For Each obj As VBConverterObject In Contents
				If num = 0 AndAlso
			   obj.IsInterfaceReferenceToken AndAlso
			   (TryCast(obj, InterfaceReferenceToken)).Definition IsNot Nothing AndAlso
			   (TryCast(obj, InterfaceReferenceToken)).Definition.IsExternalObject Then
					Return ""
				ElseIf obj.IsInterfaceReferenceToken Then
					Dim interfaceName As String = obj.ToTargetLanguage
					' The Like pattern matches text beginning with a dot, which is dropped so the
					' joined name does not start with one.
					If interfaceName Like ".*" Then interfaceName = Mid(interfaceName, 2)
					If EventHandlerName <> "" Then EventHandlerName &= "_"
					EventHandlerName &= interfaceName
				End If
				num += 1
			Next obj
			EventHandlerName &= "EventHandler"
			Return EventHandlerName
		Catch ex As Exception
			HandleException(ex)
			Return EventHandlerName
		End Try
	End Function
End Class
''' <summary>
''' Holds one ImplementsClause per top-level comma-separated entry; AddImplementsCauses can be
''' called again to append entries from further lines.
''' </summary>
Public Class ImplementsClauses : Inherits VBConverterObjectCollection
	Public Sub New()
	End Sub
	Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
		Me.New
		AddImplementsCauses(line, startIndex, endIndex)
	End Sub
	Sub AddImplementsCauses(line As LogicalLine, startIndex As Integer, endIndex As Integer)
		Dim startIx As Integer = startIndex
		Dim endIx As Integer
		Dim i As Integer
		' pareno counts open parentheses so a comma inside generic arguments, as in I(Of A, B),
		' does not split the clause.
		Dim pareno As Integer = 0
		For i = startIndex To endIndex
			Dim t As Token = line.Tokens(i)
			If t.IsLeftParenToken Then pareno += 1
			If t.IsRightParenToken Then pareno -= 1
			If t.IsCommaToken AndAlso pareno = 0 Then
				endIx = i - 1
				Dim ic As New ImplementsClause(line, startIx, endIx)
				Contents.Add(ic)
				startIx = i + 1
			End If
		Next i
		' The part after the last top-level comma, or the whole range when there is none, becomes
		' the final clause, so n top-level commas give n+1 clauses.
		Dim ic2 As New ImplementsClause(line, startIx, endIndex)
		Contents.Add(ic2)
	End Sub
	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim buf As New System.Text.StringBuilder
		Dim ic As ImplementsClause
		Try
			For Each ic In Contents
				If buf.Length <> 0 Then buf.Append(",")
				buf.Append(ic.ToTargetLanguage)
			Next

			ToTargetLanguage = buf.ToString
		Catch e As Exception
			HandleException(e)
			ToTargetLanguage = buf.ToString
		End Try
	End Function
	''' <summary>
	''' Visits only the identifier reference tokens held directly by each clause; tokens inside
	''' generic collections are not reached.
	''' </summary>
	Sub RemoveFromIdentifierReferenceTokens()
		Dim ic As ImplementsClause
		Dim c As VBConverterObject
		Try
			For Each ic In Contents
				For Each c In ic.Contents
					If c.IsIdentifierReferenceToken Then
						CType(c, IdentifierReferenceToken).RemoveFromIdentifierReferenceTokens()
					End If
				Next
			Next
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub
	''' <summary>
	''' count is a zero-based index into Contents; the clause is scanned backward and the first
	''' interface reference found decides the result, while ApplicationSettings.Name is returned
	''' when there is none.
	''' </summary>
	Function FullInterfaceNameFor(count As Integer) As String
		Dim ic As ImplementsClause = Contents(count)
		Dim part As String
		Try
			Dim i As Integer
			For i = ic.ContentsCount - 1 To 0 Step -1
				If CType(ic.Contents(i), VBConverterObject).IsToken Then
					Dim t As Token = ic.Contents(i)
					part = ""
					Dim tname As String = t.ToTargetLanguage
					If t.IsInterfaceReferenceToken Then
						Dim irt As InterfaceReferenceToken = t
						Dim parts() As String = irt.ToTargetLanguage().Split("."c)
						If irt.Definition IsNot Nothing AndAlso
						 irt.Definition.LogicalLine IsNot Nothing AndAlso
						 irt.Definition.LogicalLine.ContainingInterfaceLine IsNot Nothing Then
							' For a member declared inside a source interface, the first dotted
							' segment is replaced by that interface's target name.
							parts(0) = irt.Definition.LogicalLine.ContainingInterfaceLine.Name.ToTargetLanguage

						ElseIf irt.Definition IsNot Nothing AndAlso irt.Definition.IsExternalObject Then
							Try
								' For an external member the reflected declaring type supplies the
								' interface name, written into the second-to-last segment; any
								' failure here is ignored and the parts stay as they were.
								Dim memberInterface As Type = CType(irt.Definition, ExternalMemberInfo).MemberInfo.DeclaringType

								If memberInterface.IsInterface AndAlso
									memberInterface.Name <> "" AndAlso
									parts(0) <> "" Then
									If parts.Length > 1 Then parts(parts.Length - 2) = memberInterface.Name
								End If
							Catch ex As Exception

							End Try
						End If

						' Only the last segment loses "()", then the parts are rejoined and a
						' leading dot dropped, so .IFoo.Bar() splits into "", IFoo, Bar() and
						' yields IFoo.Bar.
						part = parts(parts.Length - 1)

						part = Replace(part, "()", "")
						parts(parts.Length - 1) = part

						part = String.Join(".", parts)
						If Left(part, 1) = "." Then part = Mid(part, 2)

						Return part
					End If
				End If
			Next

			FullInterfaceNameFor = ApplicationSettings.Name

		Catch ex As Exception
			HandleException(ex)
			FullInterfaceNameFor = ApplicationSettings.Name
		End Try
	End Function
	Function NamesToTargetLanguage() As ArrayList
		Dim names As New ArrayList
		Dim ic As ImplementsClause
		Dim name As String
		Try
			For Each ic In Contents
				name = ic.NameToTargetLanguage
				' Clauses giving an empty name, those without any token, are left out of the list.
				If name <> "" Then names.Add(name)
			Next

			NamesToTargetLanguage = names
		Catch ex As Exception
			HandleException(ex)
			NamesToTargetLanguage = names
		End Try
	End Function
End Class
Public NotInheritable Class ImplementsLine : Inherits NonAggregateLogicalLine

	Public Sub New()
	End Sub
	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	Public Overrides Function IsImplementsLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' A line matches when its first logical token is the Implements keyword; a line with no
	''' logical tokens never matches.
	''' </summary>
	Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 1 Then
				Match = False
			ElseIf u.FirstLogicalToken.IsImplementsToken Then
				Match = True
			Else
				Match = False
			End If
		End Get
	End Property
	Protected Overrides Function Parse() As Boolean
		' Region lines are skipped upward to reach the real container; running out of parents
		' fails the parse.
		Dim p As AggregateLogicalLine = Me.Parent
		If p Is Nothing Then
			Return False
		Else
			Do While p.IsRegionLine
				p = p.Parent
				If p Is Nothing Then Return False
			Loop
		End If

		If p.IsTypeLine Then
			Dim endToken As Token = Me.LastLogicalToken
			If IsNothing(endToken) Then
				Return False
			Else
				' Tokens from the second logical token through the last are appended to the type's
				' Interfaces, so several Implements lines accumulate in one collection; any
				' container that is not a type line fails the parse.
				CType(p, TypeLine).Interfaces.AddImplementsCauses(Me, Me.SecondLogicalToken.LogicalLineIndex, endToken.LogicalLineIndex)
				Return True
			End If
		End If

		Return False
	End Function
	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			' Everything is handled by class or structure or module conversion.  We don't want
			' this to convert directly.
			Return False
		End Get
	End Property
End Class
Public NotInheritable Class ImplementsToken : Inherits KeywordToken

       Public Overrides Function IsImplementsToken() As Boolean
           Return True
       End Function
       Public Overrides ReadOnly Property Keyword() As String
           Get
               Return "Implements"
           End Get
       End Property
   End Class
Public NotInheritable Class ImplementsTokenCollection : Inherits TokenCollection
	Public Sub New()
		MyBase.new()
	End Sub
	Public Sub New(tc As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tc, startIndex, endIndex)
	End Sub
End Class
