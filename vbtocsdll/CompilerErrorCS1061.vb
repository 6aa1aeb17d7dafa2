''' <summary>
''' Rewrites a converted C# line that failed with CS1061 (a type lacking a named member) by trying a
''' fixed series of heuristics in FixLine. Most of them return the rewritten line and set Fixed as
''' soon as one applies. The type and member come from the error text through TypeName and
''' MemberName, and the line is split at the error column. Most rewrites join the text before the
''' column, a replacement member, and the text after the old member. The private helpers locate the
''' member in the line, turn indexer calls into brackets or get_/set_ calls, and splice in corrected
''' names; when nothing matches, the base class's FixLine decides.
''' </summary>
Public NotInheritable Class CompilerErrorCS1061
	Inherits CompilerErrorTypeDoesntContainDefinition
	Public Sub New()
	End Sub
	Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	Public Overrides Function FixLine() As String
		Dim ip As Integer
		' lb ends just before the member and la starts with it, so skipping MemberName.Length
		' characters of la drops exactly the old member text.
		Dim lb As String = LineBeforeColumn()
		Dim la As String = LineAfterColumn()
		Dim ll As LogicalLine = LogicalLine()
		' Value on a sequence of XElement is redirected to the first element: "x." and "Value"
		' give "x.First().Value".
		If MemberName = "Value" Then
			If TypeName = "System.Collections.Generic.IEnumerable<System.Xml.Linq.XElement>" OrElse
				TypeName = "IEnumerable<XElement>" Then
				Dim newLine As String = lb & "First()." & la

				Fixed = True
				Return newLine
			End If
		End If
		' A member ending in "1" is retried without the digit against interface identifiers of the
		' type, e.g. "Click1 += h" becomes "Click += h" when Click is declared there.
		If MemberName Like "*1" Then
			For Each line As LogicalLine In TypeLines.Contents
				If line.IsInterfaceLine Then
					Dim il As InterfaceLine = line
					If il.Identifiers.ContainsIdentifier(Left(MemberName, MemberName.Length - 1)) Then
						Dim newLine As String = lb & Left(la, MemberName.Length - 1) & Mid(la, MemberName.Length + 1)

						Fixed = True
						Return newLine
					End If
				End If
			Next
		End If
		' A reference resolving to a property that takes arguments is rewritten as a get_/set_
		' call, unless the text already starts with either prefix.
		Dim idt As IIdentifierDefinition = IdentifierReferenceTokenDefinition()
		If idt IsNot Nothing AndAlso idt.IsPropertyNameToken Then
			Dim propt As PropertyNameToken = idt
			If propt.Arguments IsNot Nothing AndAlso
				propt.Arguments.ContentsCount > 0 Then
				If (Not la Like "get_*") AndAlso (Not la Like "set_*") Then
					Dim newLine As String = ConvertToPropertyGetOrSet()

					Fixed = True
					Return newLine
				End If
			End If
		End If
		' When the member resolves under the error's type but its definition's last dotted segment
		' is spelled differently, that spelling replaces the member text.
		Dim id As IIdentifierDefinition = FindMemberDefinition(TypeName & "." & MemberName)
		If id IsNot Nothing Then
			Dim s As String() = Split(id.FullName, ".")
			Dim name As String = s(UBound(s))
			If name <> MemberName Then
				Dim newLine As String = lb & name & Mid(la, MemberName.Length + 1)

				Fixed = True
				Return newLine
			End If
		End If
		If id IsNot Nothing AndAlso id.LogicalLine IsNot Nothing Then
			Dim ell As LogicalLine = id.LogicalLine
			' Subscribing with += to an event declared in an interface is handled by commenting
			' out the whole line.
			If ell.IsEventLine AndAlso ell.ContainingInterfaceLine IsNot Nothing Then
				If SearchTargetLineFor(LineText, " += ") > 0 Then
					Dim newLine As String = "// " & LineText

					Fixed = True
					Return newLine
				End If
			End If
		End If
		If Project IsNot Nothing Then
			' Looks for a routine with the member's name, ignoring case, in every class matching
			' the type's last segment; its target name is used only when it differs in more than
			' case.
			For Each et As ClassNameToken In Project.ClassNameTokensMatching(TypeNameLastTerm).Contents
				Dim cl As ClassLine = et.LogicalLine
				If cl IsNot Nothing Then
					For Each cln As RoutineLineAbstract In cl.AllRoutineLineAbstractLines.Contents
						Dim s As String() = Split(cln.FullyQualifiedName, ".")
						Dim name As String = s(UBound(s))
						If MemberName.ToUpper = name.ToUpper Then
							Dim term As String = cln.Name.ToTargetLanguage
							If term.ToUpper <> MemberName.ToUpper Then
								Dim newLine As String = LineBeforeColumn() & term & Mid(LineAfterColumn(), MemberName.Length + 1)

								Fixed = True
								Return newLine
							End If
						End If
					Next
				End If
			Next
		End If
		If CurrentProject IsNot Nothing AndAlso
			CurrentProject.IsVS2010OrGreater Then
			' A leading underscore marks an auto-implemented property's backing field; when the
			' rest names such a property in the containing class, the underscore is dropped.
			Dim s1 As String = CompleteIdentifierName()
			If ll IsNot Nothing AndAlso s1.StartsWith("_") Then
				s1 = Mid(s1, 2)
				Dim cl As ClassLine = ll.ContainingClassLine
				If cl IsNot Nothing Then
					For Each pl As PropertyLine In cl.PropertyLines.Contents
						If pl.IsAutoImplementedProperty AndAlso
							s1.ToUpper() = pl.Name.ToTargetLanguage.ToUpper Then
							Dim newLine As String = lb & Mid(la, 2)

							Fixed = True
							Return newLine
						End If
					Next
				End If
			End If
		End If
		' Only when errors 1955 and 21 were already recorded for this line is ".ElementAt" cut
		' out, e.g. "x." and "ElementAt(3)" give "x(3)".
		If la Like "ElementAt*" AndAlso
			TargetLine.Fixes.ErrorNumberOccurences(1955) > 0 AndAlso
			TargetLine.Fixes.ErrorNumberOccurences(21) > 0 Then
			Dim newLine As String = Left(lb, lb.Length - 1) & Mid(la, "ElementAt".Length + 1)

			Fixed = True
			Return newLine
		End If
		' On numeric or object receivers, a well-known string method is reached through
		' ToString().
		If IsWellKnownStringMethod(MemberName) Then
			Select Case TypeName
				Case "int", "double", "float", "object"
					Dim newLine As String = lb & "ToString()." & la

					Fixed = True
					Return newLine
			End Select
		End If
		If TypeName Like "System.Collections.Generic.IEnumerable<*" OrElse
			TypeName Like "IEnumerable<*" Then
			' Members of List(Of Object), obtained by reflection, are used only to correct the
			' casing of a member on a generic sequence.
			For Each mi As System.Reflection.MemberInfo In New List(Of Object)().GetType.GetMembers
				If mi.Name.ToUpper = MemberName.ToUpper Then
					Dim newLine As String = lb & mi.Name & Mid(la, mi.Name.Length + 1)

					Fixed = True
					Return newLine
				End If
			Next
		End If
		' This branch leaves the line unchanged: it switches on the project's internal XML helper
		' once, creates its file, reconverts the project file and falls through to later
		' heuristics.
		If TypeName = "System.Collections.Generic.IEnumerable<System.Xml.Linq.XElement>" AndAlso
			MemberName = "Value" Then
			If Project IsNot Nothing Then
				If Not Project.UsesInternalXmlHelper Then
					Project.UsesInternalXmlHelper = True
					Project.CreateInternalXmlHelperFile()
					Project.ConvertProjectFile()
					Fixed = True
				End If
			End If
		End If
		If TypeName = "object" AndAlso ll IsNot Nothing AndAlso ll.ContainingRoutineLine IsNot Nothing AndAlso
			ll.ContainingRoutineLine.IsSubLine Then
			Dim hc As HandlesClauseTokenCollection = DirectCast(ll.ContainingRoutineLine, SubLine).HandlesClauses
			If hc IsNot Nothing AndAlso hc.ContentsCount > 0 Then
				' IdentifierLengthBackwards must measure exactly the seven characters of "sender."
				' or "e.Item." so that the text before them is kept ahead of the inserted Control
				' cast; an empty correctCase jumps to GiveUp.
				Dim x As Integer = ModCSharpParsing.IdentifierLengthBackwards(lb)
				If x = 7 AndAlso Right(lb, x) = "sender." Then
					Dim correctCase As String = CorrectControlMethodCase()
					If correctCase = "" Then GoTo GiveUp
					Dim newLine As String = IIf(lb.Length = 7, "", Left(lb, lb.Length - 7)) & "((Control) sender)." & correctCase & Mid(la, MemberName.Length + 1)

					Fixed = True
					Return newLine
				End If
				If x = 7 AndAlso Right(lb, x) = "e.Item." AndAlso MemberName = "Tag" Then
					Dim newLine As String = IIf(lb.Length = 7, "", Left(lb, lb.Length - 7)) & "((Control) e.Item)." & la

					Fixed = True
					Return newLine
				End If
			End If
		End If
GiveUp:
		' Item(...) becomes an indexer: "row." and "Item(i).X" give "row[i].X", with the offsets
		' treating ip as the zero-based index of the closing parenthesis, here 6.
		If MemberName.ToUpper = "ITEM" AndAlso lb Like "*." AndAlso la Like MemberName & "(*" Then
			ip = ModMain.FindMatchingRightParen(la, MemberName.Length)

			If ip > -1 Then
				Dim newLine As String = Left(lb, lb.Length - 1) & "[" & Mid(la, MemberName.Length + 2, ip - MemberName.Length - 1) & "]" & Mid(la, ip + 2)

				Fixed = True
				Return newLine
			End If
		End If
		If IsWellKnownDefaultProperty() Then
			Dim newLine As New Text.StringBuilder
			' FixDefaultProperty fills the builder itself and returns False when none of its forms
			' applied.
			If FixDefaultProperty(newLine) Then
				Fixed = True
				Return newLine.ToString
			End If
		End If
		' Length on an object in a line that uses UBound is cast to an array: "a." and "Length"
		' give "((object []) a).Length".
		If TypeName = "object" AndAlso LogicalLine IsNot Nothing AndAlso LogicalLine.Text.Contains("UBound") AndAlso
			la Like "Length*" AndAlso lb Like "*." Then
			Dim x As Integer = ModCSharpParsing.IdentifierLengthBackwards(lb)
			Dim reference As String = Right(lb, x)
			reference = Left(reference, reference.Length - 1)
			Dim newLine As String = Left(lb, lb.Length - x) & "((object []) " & reference & ")." & la

			Fixed = True
			Return newLine
		End If
		If TypeName = "object" Then
			' An empty result means no known case correction exists. For VS2010-or-later projects,
			' a variable that should be dynamic is then marked ForceDynamic. Its declaring line,
			' or the enclosing For Each when it has none, is reconverted and the base fix is
			' returned; anything else goes to late binding.
			Dim t As String = CorrectObjectMethodCase()

			If t = "" Then
				If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
					Dim endX As Integer = ModCSharpParsing.IdentifierLengthBackwards(lb)
					If endX > 0 Then
						Dim leftOfMember As String = Right(lb, endX)
						If Right(leftOfMember, 1) = "." Then
							leftOfMember = Left(leftOfMember, leftOfMember.Length - 1)
							Dim leftOfMemberTerm As IIdentifierDefinition = TermDefinitionFor(leftOfMember)
							If leftOfMemberTerm IsNot Nothing AndAlso
								leftOfMemberTerm.IsVariableNameToken Then
								Dim variable As VariableConstantDefinition = CType(leftOfMemberTerm, VariableNameToken).Definition
								If variable.ShouldOutputTypeAsDynamic Then
									variable.ForceDynamic = True
									Fixed = True
									If variable.Line Is Nothing Then
										Dim fel As ForEachLine = LogicalLine.ContainingForEachLine
										If fel Is Nothing Then GoTo LateBind

										fel.ForceDynamic = True

										fel.ReconvertLogicalLine()
									Else
										variable.Line.ReconvertLogicalLine()
									End If
									Return MyBase.FixLine
								End If
							End If
						End If
					End If
				End If
LateBind:
				Return ProcessLateBinding()
			End If
			FixMethod = ModFixMethod.FixMethod.CS1061_Well_Known_Object_Method
			Fixed = True
			Return BuildNewLine(t)
		End If
		If Project IsNot Nothing AndAlso
			Project.AllIdentifiers IsNot Nothing AndAlso
			Project.AllIdentifiers.ContainsIdentifier(MemberName) Then
			' AllIdentifiers is keyed by the upper-cased name; the first variable or constant
			' whose target spelling differs is spliced in.
			Dim sl As SameNamedIdentifierTokenCollection = CType(Project.AllIdentifiers.Contents(MemberName.ToUpper), SameNamedIdentifierTokenCollection)
			For Each t As Token In sl.Contents
				If t.IsVariableConstantNameToken Then
					Dim term As String = t.ToTargetLanguage
					If term <> MemberName Then
						Dim sb As New Text.StringBuilder
						sb.Append(LineBeforeColumn)
						sb.Append(term)
						If la.Length > term.Length Then sb.Append(Mid(la, MemberName.Length + 1))
						Fixed = True
						Return sb.ToString
					End If
				End If
			Next
		End If
		If MemberName.ToUpper = "TOSTRING" AndAlso Not MemberName = "ToString" Then
			Dim newLine As String = lb & "ToString" & Mid(la, ip + MemberName.Length + 1)

			Fixed = True
			Return newLine
		End If
		' "Member()" loses its parentheses, turning a call into a property read:
		' "Count().ToString()" becomes "Count.ToString()".
		ip = InStr(la, MemberName & "()")
		If ip > 0 Then
			Dim newLine As String = lb & Left(la, ip + MemberName.Length - 1)

			If la.Length >= ip + MemberName.Length + 2 Then
				newLine &= Mid(la, ip + MemberName.Length + 2)
			End If
			Fixed = True

			Return newLine
		End If
		' Each fixed-name case below replaces exactly the member's length of characters, which is
		' why its Mid offset is that length plus one.
		Dim matchingTerm As String = MatchingVbTerm(MemberName)
		If matchingTerm <> "" AndAlso
			matchingTerm <> MemberName Then
			Fixed = True
			FixMethod = ModFixMethod.FixMethod.CS1061_VBCasing
			Return BuildNewLine(matchingTerm)
		ElseIf MemberName = "ToCharArray" Then
			Fixed = True
			FixMethod = ModFixMethod.FixMethod.CS1061_ToCharArray
			Return BuildNewLine("ToString().ToCharArray")
		ElseIf lb.Length > 0 AndAlso
			Right(lb, 1) = "." AndAlso MemberName.ToUpper = "ID" Then
			Dim newLine As String = lb & "Id"
			If la.Length > 2 Then
				newLine &= Mid(la, 3)
			End If
			Fixed = True
			Return newLine
		ElseIf lb.Length > 0 AndAlso
			Right(lb, 1) = "." AndAlso MemberName.ToUpper = "TRIM" Then
			Dim newLine As String = lb & "ToString().Trim"
			If la.Length > 4 Then
				newLine &= Mid(la, 5)
			End If
			Fixed = True
			Return newLine
		ElseIf TypeName = "int" AndAlso lb.Length > 0 AndAlso
			Right(lb, 1) = "." AndAlso MemberName.ToUpper = "LENGTH" Then
			Dim newLine As String = lb & "ToString().Length"
			If la.Length > 6 Then
				newLine &= Mid(la, 7)
			End If
			Fixed = True
			Return newLine
		ElseIf lb.Length > 0 AndAlso
			Right(lb, 1) = "." AndAlso MemberName.ToUpper = "SUBSTRING" Then
			Dim newLine As String = lb & "ToString().Substring"
			If la.Length > 9 Then
				newLine &= Mid(la, 10)
			End If
			Fixed = True
			Return newLine
		ElseIf lb.Length > 0 AndAlso
			Right(lb, 1) = "." AndAlso MemberName.ToUpper = "STARTSWITH" Then
			Dim newLine As String = lb & "StartsWith"
			If la.Length > 10 Then
				newLine &= Mid(la, 11)
			End If
			Fixed = True
			Return newLine
		ElseIf lb.Length > 0 AndAlso
			Right(lb, 1) = "." AndAlso MemberName.ToUpper = "GETUSERSBYROLENAME" Then
			Dim newLine As String = lb & "GetUsersByRolename"
			If la.Length > 18 Then
				newLine &= Mid(la, 19)
			End If
			Fixed = True
			Return newLine
		Else
			Dim sb1 As New Text.StringBuilder
			' Nothing is returned here: a candidate line without the identifier's text up to its
			' first dot is recorded through AddAvailableLine, and the search goes on.
			ip = InStr(CompleteIdentifierName, ".")
			If ip > 0 Then
				sb1 = New Text.StringBuilder
				sb1.Append(LineBeforeColumn() & Mid(LineAfterColumn(), ip + 1))
				AddAvailableLine(sb1.ToString)
			End If
		End If
		If Project IsNot Nothing AndAlso
			Project.AllIdentifiers IsNot Nothing AndAlso
			MemberName IsNot Nothing Then
			Dim ml As LogicalLineCollection = Project.AllIdentifiers.MethodsNamed(MemberName)
			If ml IsNot Nothing Then
				For Each l As LogicalLine In ml.Contents
					' A parameterised property kept in its source form, whose next significant
					' line emits get_Member, is called as get_Member.
					If l.IsPropertyLine AndAlso
						CType(l, PropertyLine).Name.ToTargetLanguage.ToUpper = MemberName.ToUpper AndAlso
						CType(l, PropertyLine).Arguments.ContentsCount > 0 AndAlso
						Not CType(l, PropertyLine).ShouldConvertToTargetLanguage Then
						Dim nextL As LogicalLine = l.NextSigificantLine

						If nextL IsNot Nothing AndAlso
							InStr(nextL.ToTargetLanguage, "get_" & MemberName) > 0 Then

							Dim newLine As String = lb & "get_" & la

							Fixed = True
							Return newLine
						End If
					End If
				Next
			End If
		End If
		If Project IsNot Nothing AndAlso
			Project.Identifiers IsNot Nothing Then

			' A single unique project name matching the member but spelled differently replaces
			' it.
			Dim nl As ArrayList = Project.Identifiers.FindUniqueNames(MemberName)

			If nl.Count = 1 AndAlso
				nl(0) <> MemberName Then
				Dim newLine As String = LineBeforeColumn() & nl(0) & Mid(LineAfterColumn(), MemberName.Length + 1)

				Fixed = True
				Return newLine
			End If
		End If
		Return MyBase.FixLine
	End Function
	''' <summary>
	''' True only for Item on DataRow or on types whose name ends in "Collection"; otherwise the
	''' function falls off its end and returns False.
	''' </summary>
	Private Function IsWellKnownDefaultProperty() As Boolean
		If TypeName = "System.Data.DataRow" OrElse
			TypeName Like "*Collection" Then
			If MemberName = "Item" Then
				Return True
			End If
		End If
	End Function
	Private Function FixDefaultProperty(ByRef newLine As Text.StringBuilder) As Boolean
		' ip is the 1-based start of the member in the line text, so ip - 1 is the dot and
		' Left(lt, ip - 2) is the receiver.
		Dim ip As Integer = IdentifierPos()
		Dim msg As String = MemberName()
		Dim lt As String = LineText()

		If ip > 0 Then
			' A space between the name and "(" is removed first, so the bracket and parenthesis
			' tests below see the character right after the name.
			If Mid(lt, ip) Like msg & " (*" Then
				lt = Left(lt, ip + msg.Length - 1) & Mid(lt, ip + msg.Length + 1)
			End If
		End If
		Dim li As String = ""
		If ip > 0 Then
			li = Mid(lt, ip)
		End If
		If TypeName = "object" AndAlso
			IsStringMethod(msg) Then
			Dim newTerm As String = "ToString()." & msg
			FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
			CorrectTerm(newTerm, newLine, lt, li)
			Return True
		ElseIf ip > 2 AndAlso
			Mid(lt, ip + msg.Length, 1) = "[" Then
			newLine.Append(Left(lt, ip - 2))
			newLine.Append(Right(li, li.Length - msg.Length))
			Fixed = True
			FixMethod = ModFixMethod.FixMethod.CS0117_Remove_Default_Property_Name
			Return True
		ElseIf ip > 2 AndAlso Mid(lt, ip + msg.Length, 1) = "(" Then
			newLine.Append(Left(lt, ip - 2) & "[")
			Dim t As String = Right(li, li.Length - msg.Length - 1)
			Dim pc As Integer = 0
			For k As Integer = 0 To t.Length - 1
				Select Case t(k)
					Case "("
						pc += 1
						newLine.Append(t(k).ToString)
					Case ")"
						pc -= 1
						If pc = -1 Then
							newLine.Append("]")
							newLine.Append(Mid(t, k + 2))
							FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
							Return True
						Else
							newLine.Append(t(k).ToString)
						End If
					Case Else
						newLine.Append(t(k).ToString)
				End Select
			Next
			Return False
		End If
		Return False
	End Function
	''' <summary>
	''' Keeps the line up to the identifier that ends just before the dot, appends term, then adds
	''' the text after the member; with ip of 2 or less the line text is returned and newLine is
	''' untouched.
	''' </summary>
	Private Function CorrectTerm(term As String, newLine As Text.StringBuilder, lineText As String, identLine As String) As String
		Dim ip As Integer = IdentifierPos()
		Dim msg As String = MemberName()

		If ip > 2 Then
			Dim z As Integer = ModCSharpParsing.IdentifierLengthBackwards(Left(lineText, ip - 2))

			newLine.Append(Left(lineText, ip - 2 - z) & term)
			newLine.Append(Right(identLine, identLine.Length - msg.Length))
			Fixed = True
			Return newLine.ToString
		End If
		Return lineText
	End Function
	''' <summary>
	''' Returns the 1-based position of the member in LineText, or 0. It is Column when the
	''' identifier there starts with the member; otherwise it is the first ".member" at parenthesis
	''' depth 0 not followed by a letter or digit, where p + Column is the character after the dot.
	''' </summary>
	Private Function IdentifierPos() As Integer
		If Column() = 0 Then Return 0
		Dim lt1 As String = Mid(LineText, Column)

		If IsNothing(lt1) Then Return 0
		Dim pc As Integer = 0
		Dim c As String
		Dim p As Integer
		Dim tm As String = MemberName
		If tm = FirstTerm(ModCSharpParsing.IdentifierStartingAt(lt1)) Then Return Column
		For p = 1 To lt1.Length
			c = Mid(lt1, p, 1)
			Select Case c
				Case "("
					pc += 1
				Case ")"
					pc -= 1
				Case "."
					If pc = 0 AndAlso
						Mid(lt1, p + 1, tm.Length) = tm AndAlso
						(p + tm.Length >= lt1.Length OrElse Not Char.IsLetterOrDigit(Mid(lt1, p + tm.Length + 1, 1).ToCharArray()(0))) Then
						Return p + Column
					End If
			End Select
		Next
		Return 0
	End Function
	Private Function TypeLines() As LogicalLineCollection
		If Project IsNot Nothing Then Return Project.Identifiers.Find(TypeName)
		Return New LogicalLineCollection()
	End Function
	''' <summary>
	''' Defaults to the get_ prefix; an assignment such as "Prop(1) = 5;" becomes "set_Prop(1, 5);"
	''' by moving the value in as the last argument and closing the call again.
	''' </summary>
	Private Function ConvertToPropertyGetOrSet() As String
		Dim lb As String = LineBeforeColumn()
		Dim la As String = LineAfterColumn()
		Dim l As String = lb & "get_" & la
		Dim lp As Integer = SearchTargetLineFor(la, "(")

		If lp > 0 Then
			Dim ep As Integer = SearchTargetLineFor(la, ") = ")

			If ep > 0 AndAlso
				ep > lp Then
				l = lb & "set_" & Left(la, ep - 1)
				l = l & ", " & Mid(la, ep + 4)
				l = Left(l, l.Length - 1) & ");"
			End If
		End If
		Return l
	End Function
	''' <summary>
	''' Rebuilds the receiver plus member, e.g. "obj.Name", and returns the definition of the
	''' identifier token on the logical line with that target text; any exception yields Nothing.
	''' </summary>
	Private Function IdentifierReferenceTokenDefinition() As IIdentifierDefinition
		Try
			If LogicalLine() Is Nothing Then
				Return Nothing
			End If
			Dim fullth As String = Mid(LineBeforeColumn, LineBeforeColumn.Length - ModCSharpParsing.IdentifierLengthBackwards(LineBeforeColumn) + 1).Trim &
				MemberName

			For Each t As Token In LogicalLine.Tokens.Contents
				If t.IsIdentifierReferenceToken AndAlso
					t.ToTargetLanguage = fullth Then
					Return t.AsIdentifierReferenceToken.Definition
				End If
			Next
		Catch e As Exception
		End Try
		Return Nothing
	End Function
	Private Function CompleteIdentifierName() As String
		Dim lt As String = LineAfterColumn()

		Return Left(lt, ModCSharpParsing.IdentifierLength(lt))
	End Function
	''' <summary>
	''' Replaces the first occurrence of the member after the column, keeping what precedes it; if
	''' it is not found, ShouldntGetHere is called and the line is returned unchanged.
	''' </summary>
	Private Function BuildNewLine(correctedMemberName As String) As String
		Dim lb As String = LineBeforeColumn()
		Dim la As String = LineAfterColumn()
		Dim i As Integer = SearchTargetLineFor(la, MemberName())

		If i > 0 Then
			Dim l As String = lb & If(i > 1, Left(la, i - 1), "") &
				correctedMemberName
			If la.Length >= i + MemberName.Length Then
				l &= Mid(la, i + MemberName.Length)
			End If
			Fixed = True
			Return l
		Else
			ShouldntGetHere()
			Return LineText()
		End If
	End Function
	Protected Overrides Function TypeName() As String
		Return ErrorTextWord(0)
	End Function
	Private Function TypeNameLastTerm() As String
		' The last dotted segment of the type, e.g. "Forms" for "System.Windows.Forms".
		Dim s As String() = Split(TypeName, ".")

		Return s(UBound(s))
	End Function
	Protected Overrides Function MemberName() As String
		' Takes the word after the last " for " in the error text and strips its quotes, so "...
		' definition for 'Foo' and ..." gives Foo.
		Dim s As String() = Split(ErrorText, " for ")
		Return Replace(Split(s(UBound(s)), " ")(0), "'", "")
	End Function
	Public Overrides Function ErrorNumber() As String
		Return "CS1061"
	End Function
End Class
