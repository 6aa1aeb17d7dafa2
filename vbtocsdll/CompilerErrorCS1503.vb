''' <summary>
''' Rewrites a C# line that fails with CS1503 by editing the text on either side of the error
''' column. The second constructor calls ParseTypes, which reads FromType, ToType and their ref/out
''' flags from the error message. FixLine uses those fields to try a fixed sequence of cases: a
''' one-character string to char, adding out or ref, declaring a temporary variable on a new line
''' before the target line, calling a method group, default(T), an array cast, and finally an
''' explicit conversion through ConvertToType. Branches that insert lines relink the neighbouring
''' TargetLine objects and then call PackLines. Some branches defer to the base FixLine after
''' setting ShouldForceFix, and ForceFix reports that flag.
''' </summary>
Public NotInheritable Class CompilerErrorCS1503
	Inherits CSharpCompilerError

	'cs1503 float f to i = f    convert RHS to type LHS
	'cs1503 int i to f = i      convert RHS to type LHS

	Public FromType As String
	Public ToType As String
	Public FromTypeIsRef As Boolean
	Public ToTypeIsRef As Boolean
	Public FromTypeIsOut As Boolean
	Public ToTypeIsOut As Boolean
	''' <summary>
	''' Set in FixLine just before it defers to the base FixLine, and returned by ForceFix.
	''' </summary>
	Public ShouldForceFix As Boolean

	Public Sub New()

	End Sub

	Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)

		' FromType, ToType and the four ref/out flags are filled here, so FixLine depends on this
		' constructor having run.
		ParseTypes()

	End Sub

	Private Function FromTypeLastTerm() As String
		FromTypeLastTerm = LastTerm(FromType)
	End Function

	Public Overrides Function FixLine() As String

		Dim lac As String
		Dim lbc As String
		Dim lbcArg As String
		Dim result As String
		Dim argbc As String
		Dim tempvar As String
		Dim tt As String
		Dim class_Renamed As String
		Dim argLen As Integer
		Dim argac As String
		Dim expr As String

		' lbc and lac are the line text before and after the error column, and every rewrite below
		' rebuilds the line from these two pieces.
		lac = LineAfterColumn()
		lbc = LineBeforeColumn()

		If ToType = "System.Xml.Schema.XmlSchemaSet" Then
			If (FromType = "System.Data.XMLSchema") OrElse (FromType = "System.Xml.Schema.XMLSchema") Then
				Fixed = True
				ShouldForceFix = True
				' Forced base fix for these schema types; none of the argument rewriting below is
				' tried.
				FixLine = MyBase.FixLine
				Exit Function
			End If
		End If


		If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
			' For VS2010 and later projects, a leading ": " and then a "ref " are moved from lac
			' to lbc so that lac starts at the argument itself, e.g. lac ": ref x)" leaves lbc
			' ending ": ref " and lac "x)".
			If lac.Length > 1 AndAlso Left(lac, 2) = ": " Then
				lbc = lbc & ": "
				If lac.Length > 2 Then lac = Mid(lac, 3)
			End If

			If lbc.Length > 0 AndAlso Right(lbc, 1) = " " AndAlso lac Like "ref *" Then
				lbc = lbc & "ref "
				lac = Mid(lac, 5)
			End If
		End If

		If SearchTargetLineFor(ToType, "\") > 0 Then
			Return MyBase.FixLine

		End If

		'string s
		's = 'ab#'
		If Right(lbc, 1) = "(" AndAlso Left(lac, 1) = """" AndAlso Mid(lac, 3, 2) = """)" Then
			' Matches a one-character string literal passed as char[], in either wording of the
			' message, e.g. lbc "s.Split(" and lac """#"");" give "s.Split('#');" because Mid(lac,
			' 2, 1) is the character and Mid(lac, 4) is the text after the closing quote.
			If ErrorText().Trim() = "Argument '1': cannot convert from 'string' to 'char[]'" OrElse ErrorText().Trim() = "Argument 1: cannot convert from 'string' to 'char[]'" Then
				FixMethod = ModFixMethod.FixMethod.CS1503_String_to_Char
				Fixed = True
				Return lbc & "'" & Mid(lac, 2, 1) & "'" & Mid(lac, 4)
			End If
		End If

		If lbc Like "*typeof(" Then
			' "typeof(" is seven characters; moving it to the front of lac keeps the whole typeof
			' expression inside the argument measured below.
			lbc = Left(lbc, lbc.Length - 7)
			lac = "typeof(" & lac
		End If

		If InMiddleOfFromCast(lbc, lac) Then
			' The opening parenthesis of the cast moves to lac so the argument starts at the cast.
			lac = "(" & lac
			lbc = Left(lbc, lbc.Length - 1)
		End If

		argLen = ArgLength(lac)
		' argac is the leading text of lac whose length ArgLength reports, and it is used below as
		' the argument's source text.
		argac = Left(lac, argLen)

		If Mid(lac, argLen + 1) Like ")*" Then
			' When the argument is wrapped in its own parentheses after a comma or another
			' parenthesis, both the closing parenthesis after it and the opening one at the end of
			' lbc are dropped, e.g. lbc "f(a, (" with lac "b), c)" and argLen 1 become "f(a, " and
			' "b, c)".
			If lbc Like "*, (" OrElse
			 lbc Like "*,(" OrElse
			 lbc Like "*((" Then
				lac = Left(lac, argLen) & Mid(lac, argLen + 2)
				lbc = Left(lbc, lbc.Length - 1)
			End If
		End If

		If lac.Length > argac.Length Then
			' A second check on the same wrapping pattern, measured with argac.Length; the pair is
			' dropped only when a comma follows the closing parenthesis or precedes the opening
			' one.
			If Mid(lac, argac.Length + 1, 1) = ")" AndAlso lbc.Length > 1 AndAlso
			 (Right(lbc, 2) = "((" OrElse Right(lbc, 2) = ",(") Then

				If Mid(lac, argac.Length + 1, 2) = ")," OrElse Right(lbc, 2) = ",(" OrElse Right(lbc, 3) = ", (" Then
					lac = argac & Right(lac, lac.Length - argLen - 1)
					lbc = Left(lbc, lbc.Length - 1)
				End If
			End If
		End If

		lbcArg = lbc
		' An existing ref or out keyword (four characters with its space) is cut from lbcArg so
		' the branches below can add the keyword they need, e.g. "f(ref " becomes "f(".
		If lbcArg Like "* ref " OrElse
		 lbcArg Like "* out " OrElse
		 lbcArg Like "*(ref " OrElse
		 lbcArg Like "*(out " Then

			lbcArg = Left(lbcArg, lbcArg.Length - 4)
		End If

		If ToTypeIsOut Then
			' The parameter is out: if CanBePassedAsRefArgument accepts argac and the source is
			' not already out, adding "out " is the whole fix.
			If CanBePassedAsRefArgument(argac) And Not FromTypeIsOut Then
				result = lbcArg & "out " & lac
				Fixed = True
				FixMethod = ModFixMethod.FixMethod.CS1503_Added_Out
				Return result
			Else

				If ApplicationSettings.CreateTempVarForRef Then

					If FromType = "<null>" Then
						' "null_" or "temp_" plus ToType is passed to MakeTempVarName, and the
						' name it returns replaces the argument in the call.
						tempvar = TargetLine.MakeTempVarName("null_" & ToType)
					Else
						tempvar = TargetLine.MakeTempVarName("temp_" & ToType)
					End If
					result = lbcArg & "out " & tempvar & Right(lac, lac.Length - argLen)

					' The new declaration "ToType temp = argac;" runs before the call, so the out
					' argument receives a variable whose initial value is the original argument
					' text.
					Dim temptl As TargetLine = New TargetLine(ToType & " " & tempvar & " = " & argac & ";", TargetLine.LogicalLine)


					temptl.PreviousTargetLine = TargetLine.PreviousTargetLine
					temptl.NextTargetLine = TargetLine
					' The old previous line must be pointed at the new line before
					' TargetLine.PreviousTargetLine is overwritten, or the link to the earlier
					' line would be lost.
					TargetLine.PreviousTargetLine.NextTargetLine = temptl
					TargetLine.PreviousTargetLine = temptl

					VBFile.TargetLines.PackLines()
					Fixed = True
					FixMethod = ModFixMethod.FixMethod.CS1503_Temp_Var_For_Out

					InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
					Return result
				End If
			End If

		End If

		' A null literal cannot be passed by ref, so a typed variable set to null is declared
		' before the line and passed with ref instead.
		If FromType = "<null>" AndAlso ToTypeIsRef AndAlso ApplicationSettings.CreateTempVarForRef Then

			tempvar = TargetLine.MakeTempVarName("null_" & ToType)
			result = lbcArg & "ref " & tempvar & Right(lac, lac.Length - argLen)

			Dim temptl As TargetLine = New TargetLine(ToType & " " & tempvar & " = null;", TargetLine.LogicalLine)

			' When the line just before already has exactly this declaration text, no second copy
			' is inserted.
			If TargetLine.PreviousTargetLine.Text <> temptl.Text Then
				temptl.PreviousTargetLine = TargetLine.PreviousTargetLine
				temptl.NextTargetLine = TargetLine
				TargetLine.PreviousTargetLine.NextTargetLine = temptl
				TargetLine.PreviousTargetLine = temptl

				VBFile.TargetLines.PackLines()
			End If


			Fixed = True
			FixMethod = ModFixMethod.FixMethod.CS1503_Null_To_Ref_Type
			InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
			Return result

		Else
			' When a temp_ variable made for a ref argument has the wrong type, its declaration on
			' the previous significant line is retyped instead of adding another, e.g. "int temp_x
			' = y;" with ToType "long" becomes "long temp_x = y;".
			If FromTypeIsRef AndAlso ToTypeIsRef AndAlso lac Like "temp_*" AndAlso TargetLine IsNot Nothing AndAlso
			 TargetLine.PreviousSignificantTargetLine() IsNot Nothing AndAlso
			 TargetLine.PreviousSignificantTargetLine.Text Like FromType & " *" Then

				Dim previousSignificantTargetLineText As String = TargetLine.PreviousSignificantTargetLine.Text.Trim()
				Dim spaceIndex As Integer = InStr(previousSignificantTargetLineText, " ")
				If spaceIndex > 0 Then
					' Mid from spaceIndex keeps the space and everything after the old type name.
					previousSignificantTargetLineText = ToType & Mid(previousSignificantTargetLineText, spaceIndex)
					TargetLine.PreviousSignificantTargetLine.Text = previousSignificantTargetLineText
					Fixed = True
					ShouldForceFix = True
					Return MyBase.FixLine
				End If
			End If
		End If

		If ToTypeIsRef Then
			' Same test as the out case: ref is added directly when the argument itself can be
			' passed by reference.
			If CanBePassedAsRefArgument(argac) And Not FromTypeIsRef Then
				result = lbcArg & "ref " & lac
				Fixed = True
				FixMethod = ModFixMethod.FixMethod.CS1503_Added_Ref
				Return result
			Else
				If TargetLine Is Nothing Then
					Return MyBase.FixLine
				End If

				If ApplicationSettings.CreateTempVarForRef Then

					tempvar = TargetLine.MakeTempVarName("temp_" & ToType)

					tt = argac

					' The declaration copies the argument into a variable of the parameter type,
					' and that variable is then passed by ref.
					Dim CreateTempLine As New TargetLine(ToType & " " & tempvar & " = " & tt & ";", TargetLine.LogicalLine)

					If TargetLine.PreviousTargetLine.Text <> CreateTempLine.Text Then

						' When the previous line is an if statement, the declaration and the call
						' are wrapped in braces so that the if still governs both lines and not
						' only the inserted declaration.
						If (TargetLine.PreviousTargetLine IsNot Nothing) AndAlso TargetLine.PreviousTargetLine.IsIfStatement() Then

							Dim bl = New TargetLine("{", LogicalLine())
							Dim el = New TargetLine("}", LogicalLine())
							bl.PreviousTargetLine = TargetLine.PreviousTargetLine
							bl.NextTargetLine = CreateTempLine

							CreateTempLine.PreviousTargetLine = bl
							CreateTempLine.NextTargetLine = TargetLine

							TargetLine.PreviousTargetLine.NextTargetLine = bl
							TargetLine.PreviousTargetLine = CreateTempLine

							' The closing brace is linked after TargetLine, between it and its old
							' next line.
							TargetLine.NextTargetLine.PreviousTargetLine = el
							el.NextTargetLine = TargetLine.NextTargetLine
							TargetLine.NextTargetLine = el
							el.PreviousTargetLine = TargetLine
							VBFile.TargetLines.PackLines()
						Else
							CreateTempLine.PreviousTargetLine = TargetLine.PreviousTargetLine
							CreateTempLine.NextTargetLine = TargetLine
							TargetLine.PreviousTargetLine.NextTargetLine = CreateTempLine
							TargetLine.PreviousTargetLine = CreateTempLine

							VBFile.TargetLines.PackLines()
						End If
					End If

					' argbc is the text after the argument. If the argument sat inside square
					' brackets, the brackets become a call, e.g. "list[" with "]" becomes
					' ".get_Item(" with ")" for int to ref object, otherwise "(" and ")".
					argbc = Right(lac, lac.Length - argLen)
					If Right(lbcArg, 1) = "[" AndAlso Left(argbc, 1) = "]" Then
						If FromType = "int" AndAlso ToType = "object" AndAlso ToTypeIsRef Then
							lbcArg = Left(lbcArg, lbcArg.Length - 1) & ".get_Item("
						Else
							Mid(lbcArg, lbcArg.Length, 1) = "("
						End If
						' The Mid statement overwrites the first character of argbc in place.
						Mid(argbc, 1, 1) = ")"
					End If

					result = lbcArg & "ref " & tempvar & argbc
					Fixed = True
					FixMethod = ModFixMethod.FixMethod.CS1503_Temp_Var_For_Ref
					InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
					Return result

				End If
			End If
		End If

		If FromType = "method group" Then
			' A method group passed as a value is turned into a call by appending "()", unless the
			' expression already ends with it.
			expr = ExpressionStartingAt(lac)
			If Not expr Like "*()" Then
				result = lbc & expr & "()" & Mid(lac, expr.Length + 1)
				Fixed = True
				FixMethod = ModFixMethod.FixMethod.CS1503_Method_Group
				Return result
			End If
		End If

		'Figure out if the error is due to an import namespace

		class_Renamed = ToType
		' ListViewSubItem is treated as string when the line calls SubItems.Add or the source type
		' is numeric.
		If InStr(LineText, "SubItems.Add") > 0 Then
			If class_Renamed = "System.Windows.Forms.ListViewItem.ListViewSubItem" Then
				class_Renamed = "string"
			End If
		End If

		If class_Renamed = "System.Windows.Forms.ListViewItem.ListViewSubItem" Then
			If ModMain.IsNumericType(FromType) Then class_Renamed = "string"
		End If

		Dim ns As String = ""
		Dim currentLL As LogicalLine = LogicalLine()

		If currentLL IsNot Nothing Then

			For Each imp As String In currentLL.File.AllImportDefinitions
				' The longest import that prefixes the target type wins, because each match must
				' be longer than the current ns; Microsoft.Office.Interop imports are skipped.
				If class_Renamed Like (imp & ".*") AndAlso RemoveQualifiersFor(class_Renamed) AndAlso imp.ToUpper <> "MICROSOFT.OFFICE.INTEROP" AndAlso imp.Length > ns.Length Then
					ns = imp
				End If
			Next

			For Each imp As String In LogicalLine().Namespaces().Contents.Keys
				' A second pass over the line's namespace keys, here compared with the upper-cased
				' type name.
				If class_Renamed.ToUpper Like (imp & ".*") AndAlso imp.Length > ns.Length Then
					ns = imp

				End If
			Next

		End If

		If ns.Length > 0 Then
			' Strips the namespace and its dot, e.g. "System.Drawing.Color" with ns
			' "System.Drawing" (14 characters) keeps Mid from 16, which is "Color".
			class_Renamed = Mid(class_Renamed, ns.Length + 2)
		End If

		If FromType = "char" Then
			class_Renamed = "string"
		End If

		' The source was passed by ref but the parameter is not, so lbcArg with the keyword
		' already removed is used.
		If FromTypeIsRef AndAlso Not ToTypeIsRef Then
			Fixed = True
			Return lbcArg & lac
		ElseIf InStr(class_Renamed, "#") > 0 Then
			' A "#" in the type name leaves the error unfixed and returns the base result.
			Fixed = False
			Return MyBase.FixLine
		ElseIf FromType = "System.Array" AndAlso ToType = "System.Data.DataRow" Then

			result = lbc & "(object[]) " & lac
			Fixed = True
			Return result
		ElseIf AddOutArgument(lbc, lac) Then

			' AddOutArgument found an out parameter of matching type among the overloads, so "out
			' " is added in front of the argument.
			result = lbc & "out " & lac
			Fixed = True
			Return result

		ElseIf Not CurrentProject Is Nothing AndAlso
		 CurrentProject.IsVS2005OrGreater() AndAlso
		 class_Renamed = "T" AndAlso argac = "null" Then
			' In VS2005 and later projects a null argument for a generic parameter T becomes
			' default(T).
			result = lbc & "default(T)" & Right(lac, lac.Length - argLen)
			Fixed = True
			Return result
			'Convert Type in parameter to Type in argument
		Else
			' Fallback: only the argument text is replaced by ConvertToType's conversion to the
			' shortened type name, and the text after the argument is kept.
			result = lbc & ConvertToType(argac, class_Renamed, FromType) & Right(lac, lac.Length - argLen)
			InsertConversionNote(ModConversionNoteType.ConversionNoteType.Argument_explicitly_converted)
			FixMethod = ModFixMethod.FixMethod.CS1503_General_Type_Conversion
			Fixed = True
			Return result
		End If

	End Function

	''' <summary>
	''' Returns True when the called method is an external member and its overloads with this name
	''' (compared in upper case) give, at this argument position, more than one parameter, at least
	''' one of them an out parameter whose type matches ArgumentType.
	''' </summary>
	Private Function AddOutArgument(lbc As String, lac As String) As Boolean

		Dim MethodName As String
		MethodName = GetMethodName(lbc, lac)
		Dim ActualMethod = Split(MethodName, ".")
		' The last dotted part of the method name, upper-cased, is compared with the reflected
		' method names.
		Dim MethodName1 = ActualMethod(UBound(ActualMethod)).ToUpper()

		If MethodName = "" OrElse MethodName1 = "" Then
			AddOutArgument = False
		Else
			Dim argc As Integer = ArgumentNumber()
			Try

				Dim id As IIdentifierDefinition = IdentifierReferenceTokenDefinitionFor(MethodName)

				If Not id Is Nothing AndAlso id.IsExternalObject Then

					Dim parameters As ArrayList = New ArrayList

					For Each mi As System.Reflection.MethodInfo In DirectCast(id, ExternalMemberInfo).MemberInfo.DeclaringType.GetMethods()
						If mi.Name.ToUpper = MethodName1 Then
							Dim pis = mi.GetParameters()
							If pis.Length > argc - 1 Then

								' ArgumentNumber is one-based, so the parameter index is argc - 1;
								' overloads with fewer parameters are skipped.
								parameters.Add(pis(argc - 1))

							End If
						End If
					Next

					If parameters.Count > 1 Then
						For Each pi As System.Reflection.ParameterInfo In parameters
							If (pi.Attributes And System.Reflection.ParameterAttributes.Out) = System.Reflection.ParameterAttributes.Out Then
								' A by-ref parameter type's FullName ends in "&", which is removed
								' before EqualTypes compares it.
								If EqualTypes(Replace(pi.ParameterType.FullName, "&", ""), ArgumentType) Then
									AddOutArgument = True
									Exit Function
								End If
							End If
						Next
					End If
				End If

				AddOutArgument = False

			Catch ex As Exception
				' Any exception, e.g. when the definition is not an ExternalMemberInfo, counts as
				' no out argument.
				AddOutArgument = False
			End Try

		End If

	End Function

	''' <summary>
	''' Scans lbc backwards for the unmatched "(" that opens the current call and returns the
	''' identifier just before it, e.g. "Foo.Bar(a, g(b), " skips the balanced "(b)" and stops at
	''' the "(" after "Foo.Bar". Returns "" if no unmatched "(" is found.
	''' </summary>
	Private Function GetMethodName(lbc As String, lac As String) As String

		Dim i As Integer
		Dim quote_Renamed As Boolean
		Dim lbc_method As String
		Dim prev_char As Char
		Dim this_char As Char
		Dim paren As Integer

		Dim name_len As Integer
		paren = 0
		quote_Renamed = False
		For i = Len(lbc) - 1 To 0 Step -1
			this_char = lbc.Chars(i)
			prev_char = " "
			If i > 0 Then prev_char = lbc.Chars(i - 1)
			Select Case this_char
				Case Chr(34)
					If Not quote_Renamed Then
						quote_Renamed = True
					Else
						If prev_char = Chr(34) Then
							' A doubled quote inside a string is an escaped quote; the extra
							' decrement skips both characters together with the loop step.
							i = i - 1
						Else
							quote_Renamed = False
						End If
					End If
				Case "("
					If Not quote_Renamed Then
						paren = paren + 1

						If paren > 0 Then
							' The text before the parenthesis goes to IdentifierLengthBackwards,
							' and that many trailing characters are returned as the name.
							lbc_method = Left(lbc, i)

							name_len = IdentifierLengthBackwards(lbc_method)

							Return Right(lbc_method, name_len)

						End If
					End If
				Case ")"
					If Not quote_Renamed Then
						paren = paren - 1
					End If
			End Select

		Next i
		Return ""
	End Function

	Protected Overrides Function ForceFix() As Boolean
		ForceFix = ShouldForceFix
	End Function

	''' <summary>
	''' Returns the leading dot-separated parts that both names share, e.g. "System.Data.DataRow"
	''' and "System.Data.DataTable" give "System.Data"; an empty fromType returns toType unchanged.
	''' </summary>
	Private Function CommonQualifier(fromType As String, toType As String) As String
		Dim tt_parts() As String
		Dim ft_parts() As String
		Dim ns As String
		Dim i As Integer

		If fromType = "" Then
			CommonQualifier = toType
		Else
			ft_parts = Split(fromType, ".")
			tt_parts = Split(toType, ".")
			For i = 0 To Math.Min(ft_parts.Length, tt_parts.Length) - 1
				If Not ft_parts(i) = tt_parts(i) Then Exit For
			Next i
			ns = ""
			' After Exit For, i is the index of the first differing part; if no part differs, i
			' equals the shorter part count.
			For j = 0 To i - 1 'i points at the first non-common term
				If Not ns = "" Then ns = ns & "."
				ns = ns & tt_parts(j)
			Next j

			Return ns

		End If

	End Function

	Private Function InMiddleOfFromCast(lbc As String, lac As String) As Boolean

		'		Cast clause:
		'Fix row col
		'   FirstBefore cast_type(FirstAfter
		'Convert to C#
		'   FirstBefore (cast_type)FirstAfter
		'eg.
		'   int_var = double_var
		'   int_var = int(double_var
		'where int is in the FromType in the error message

		Try

			' Both tests need lbc to end with the opening parenthesis of the cast; lac must then
			' start with the full FromType or its last term plus ")".
			If Not Right(lbc, 1) = "(" Then
				Return False
			End If

			If Left(lac, FromTypeLastTerm.Length + 1) = (FromTypeLastTerm & ")") Then
				Return True
			End If

			If Left(lac, FromType.Length + 1) = (FromType & ")") Then
				Return True
			End If

			Return False
		Catch ex As Exception
			' Errors are passed to HandleException and treated as no cast.
			HandleException(ex)

			Return False
		End Try

	End Function

	Public Function ArgumentNumber() As Integer
		' Strips colons and quotes so both message forms, e.g. "'1':" and "1:", give 1; the string
		' is converted to Integer on return.
		Return Replace(Replace(ErrorTextWord(1), ":", ""), "'", "")
	End Function

	Public Sub ParseTypes()
		Dim i1 As Integer
		Dim i2 As Integer
		Dim ftype As String
		Dim ttype As String
		Dim errText As String

		' 1503; 'Error descriptions
		'cannot convert from 'string' to 'char'
		'cannot convert from 'ref string' to 'char'
		'cannot convert from 'string' to 'ref char'
		'cannot convert from 'ref string' to 'ref char'

		errText = ErrorText()
		' "cannot convert from" is 19 characters, and with the following space and quote the
		' source type starts 21 characters after i1.
		i1 = InStr(errText, "cannot convert from")
		If i1 = 0 Then Exit Sub
		i2 = InStr(errText, "' to '")
		If i2 = 0 Then Exit Sub

		' For "...cannot convert from 'ref string' to 'char'", ftype is "ref string" and ttype is
		' "char" because the ttype length leaves out the final character, the closing quote.
		ftype = Mid(errText, i1 + 21, i2 - i1 - 21)

		ttype = Mid(errText, i2 + 6, errText.Length - i2 - 6)

		' A prefix is stripped only when more text follows it; ref is tested before out on each
		' side.
		If ftype.Length > 4 Then
			If Left(ftype, 4) = "ref " Then
				FromTypeIsRef = True
				ftype = Right(ftype, ftype.Length - 4)
			End If
			If Left(ftype, 4) = "out " Then
				FromTypeIsOut = True
				ftype = Right(ftype, ftype.Length - 4)
			End If
		End If

		If ttype.Length > 4 Then
			If Left(ttype, 4) = "ref " Then
				ToTypeIsRef = True
				ttype = Right(ttype, ttype.Length - 4)
			End If
			If Left(ttype, 4) = "out " Then
				ToTypeIsOut = True
				ttype = Right(ttype, ttype.Length - 4)
			End If
		End If

		FromType = ftype
		ToType = ttype

	End Sub

	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS1503"
	End Function

End Class
