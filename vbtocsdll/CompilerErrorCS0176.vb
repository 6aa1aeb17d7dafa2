' Rewrites a static member that is reached through an instance so that it is reached through the
' member name from the error text. That name has its accessor suffix, arguments and generic part
' stripped. The identifier at the error column is checked for the member's last term. When the
' term is not there, the split point moves back to the identifier before ".term". With Roslyn on
' VS2015 or later, the qualifier is taken from the full name of the referenced definition. The
' identifier through the last term is then replaced by the member name.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0176
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		If LineText() Is Nothing Then
			Return MyBase.FixLine()
		End If

		Dim after = LineAfterColumn()
		Dim before = LineBeforeColumn()
		Dim lastTerm As String = LastTermOfMemberName()
		Dim token As String = Left(after, IdentifierLength(after))
		' compare is where the last term sits in the identifier at the column; zero means the term
		' is not in that identifier.
		Dim compare As Integer = InStrLast(token, lastTerm)
		Dim memberName As String = Me.MemberName()
		If compare = 0 Then
			compare = InStr(after, "." & lastTerm)
			' The split is moved back from the "." of the last term by the identifier length
			' measured backwards, and token and compare are recomputed from there.
			Dim len As Integer = IdentifierLengthBackwards(Left(after, compare))
			len = compare - len
			before &= Left(after, len)
			after = Mid(after, len + 1)
			token = Left(after, IdentifierLength(after))
			compare = InStrLast(token, lastTerm)
		End If
		If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2015OrGreater() AndAlso ApplicationSettings.UseRoslyn AndAlso Not IsCSharpReservedWord(Split(memberName, ".")(0)) Then
			Dim definition = IdentifierReferenceTokenDefinitionFor(token)
			If Not definition Is Nothing Then
				Dim s = definition.FullName
				Dim x As Integer = InStrLast(s, LastTermOfMemberName())
				Dim temp() As String = Split(memberName, ".")
				If x > 1 Then
					' Worked: full name "NS.Util.Count" with last term "Count" gives x = 9, so
					' memberName becomes "NS.Util." & "Count".
					memberName = Left(s, x - 1) & temp(UBound(temp))
				End If
			End If
		End If
		' Worked: after = "a.Count();" with lastTerm "Count" gives compare 3, and Right keeps
		' 10-3-5+1 = 3 characters, "();"; with compare zero, the whole identifier is replaced.
		If compare = 0 Then
			Dim newLine As String = before & memberName & Right(after, after.Length - IdentifierLength(after))
			FixMethod = ModFixMethod.FixMethod.CS0176_ErrorMsgType
			Fixed = True
			InsertConversionNote(ConversionNoteType.Instance_reference_changed_to_static)
			Return newLine
		Else
			Dim newLine As String = before & memberName & Right(after, after.Length - compare - lastTerm.Length + 1)
			FixMethod = ModFixMethod.FixMethod.CS0176_MatchingTerm
			Fixed = True
			InsertConversionNote(ConversionNoteType.Instance_reference_changed_to_static)
			Return newLine
		End If
	End Function

	Private Function IdentifierReferenceTokenDefinitionFor(ident As String) As IIdentifierDefinition
		' The first reference token found for the identifier wins. Otherwise the first token on
		' the current line whose value ends with the identifier's last dotted part wins, compared
		' case-insensitively.
		Dim identifierTokens = IdentifierReferenceTokensFor(ident)
		If identifierTokens.Count > 0 Then
			Return CType(identifierTokens(0), IdentifierReferenceToken).Definition
		End If
		If LogicalLine IsNot Nothing Then
			Dim sid() = Split(ident, ".")
			Dim ident2 = sid(UBound(sid)).ToUpper
			For Each theToken As IdentifierReferenceToken In LogicalLine.IdentifierReferenceTokens.Contents
				If theToken.Value.ToUpper Like "*" & ident2 Then
					Return theToken.Definition
				End If
			Next
		End If
		Return Nothing
	End Function

	Private Function LastTermOfMemberName() As String
		Dim sid() = Split(MemberName(), ".")
		Return sid(UBound(sid))
	End Function

	Private Function MemberName() As String
		Dim fieldName = ErrorTextWord(1)
		' E.g. "Ns.Cls.Prop.get" becomes "Ns.Cls.Prop", and "Ns.Cls.M<T>(int)" becomes "Ns.Cls.M";
		' ".set" is only checked after arguments and generics are cut.
		If fieldName Like "*.get" Then
			fieldName = Left(fieldName, fieldName.Length - 4)
		End If
		fieldName = Split(Split(fieldName, "(")(0), "<")(0)
		If fieldName Like "*.set" Then
			fieldName = Left(fieldName, fieldName.Length - 4)
		End If
		Return fieldName
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0176"
	End Function
End Class
