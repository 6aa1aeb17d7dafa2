' Handles On Error GoTo with a label and converts it to try/catch form where possible. The
' constructor registers the line with its routine, and Parse wraps the fourth token as the label
' reference. CanConvertToTargetLanguage checks that the jumps around the handler are simple
' enough, and marks the label line as an On Error target when they are. LabelLine and
' OnErrorLineRange must already be set before conversion. When no range is set, ToTargetLanguage
' and ShouldConvertToTargetLanguage report an unexpected state and fall back to a commented-out
' statement.
Imports MC = ModCommon

Public NotInheritable Class OnErrorGotoLabelLine
	Inherits OnErrorGotoLine

	Private m_Label As IdentifierReferenceToken

	Public Sub New()
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
		' Registration in the routine's OnErrorGotoLabelLines happens at construction; a line
		' outside any routine is not recorded.
		Dim r As RoutineLineAbstract = ContainingRoutineLine()
		If Not r Is Nothing Then
			r.OnErrorGotoLabelLines.Add(Me)
		End If
	End Sub

	Public Property Label As IdentifierReferenceToken
		Get
			Return m_Label
		End Get
		Set(value As IdentifierReferenceToken)
			m_Label = value
		End Set
	End Property

	Public Overrides Function IsOnErrorGotoLabelLine() As Boolean
		Return True
	End Function

	Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount <> 4 Then Return False
			' Requires exactly four tokens with a target other than 0 or -1, since
			' OnErrorGotoZeroLine and OnErrorGotoMinusOneLine match those. "On Error GoTo Handler"
			' matches here.
			If u.FirstLogicalToken.IsOnToken AndAlso u.SecondLogicalToken.IsErrorToken AndAlso u.ThirdLogicalToken.IsGotoToken AndAlso u.FourthLogicalToken.Value <> "0" AndAlso u.FourthLogicalToken.Value <> "-1" Then Return True
			Return False
		End Get
	End Property

	Protected Overrides Function Parse() As Boolean
		Label = New IdentifierReferenceToken(FourthLogicalToken())
		Return True
	End Function

	Public Overrides ReadOnly Property IsSignificant As Boolean
		Get
			' The line counts as significant only when it can be turned into try/catch form.
			If CanConvertToTargetLanguage() Then Return True
			Return False
		End Get
	End Property

	''' <summary>
	''' Conversion needs three things. The routine must contain exactly one such statement, and
	''' LabelLine must be assigned, at or after this line and under the same parent. Every other
	''' label between the two must be reached by GoTo or Resume only from inside that span.
	''' </summary>
	Function CanConvertToTargetLanguage() As Boolean
		Dim r As RoutineLineAbstract = ContainingRoutineLine()
		If r Is Nothing Then
			ShouldntGetHere()
			Return False
		End If
		If r.AllOnErrorGotoLabelLines.ContentsCount <> 1 Then Return False
		Dim l As LabelLine = LabelLine
		If IsNothing(l) Then Return False
		If LineNumber > l.LineNumber Then Return False
		If Not Parent Is l.Parent Then Return False
		For Each lbl As LabelLine In r.AllLabelLines.Contents
			If Not lbl.MatchesLabel(Label.Value) Then
				If LineNumber <= lbl.LineNumber AndAlso lbl.LineNumber <= l.LineNumber Then
					For Each gl As GotoLine In r.AllGotoLines.Contents
						' Label names keep their trailing colon, so the jump target is upper-cased
						' and given a colon before comparing; the match ignores case.
						If (gl.Label.Value.ToUpper & ":") = lbl.Name.Value.ToUpper Then
							If gl.LineNumber < LineNumber OrElse gl.LineNumber > l.LineNumber Then
								Return False
							End If
						End If
					Next
					For Each rl As ResumeLine In r.AllResumeLines.Contents
						If Not rl.Label Is Nothing AndAlso (rl.Label.Value.ToUpper & ":") = lbl.Name.Value.ToUpper Then
							If rl.LineNumber < LineNumber OrElse rl.LineNumber > l.LineNumber Then
								Return False
							End If
						End If
					Next
				End If
			End If
		Next
		' A successful check has a side effect: it marks the handler label as an On Error target.
		l.TargetOfOnErrorGoto = True
		Return True
	End Function

	''' <summary>
	''' Finds the label line with the same case-insensitive, colon-suffixed comparison. When nothing
	''' matches, it reports an unexpected state and returns Nothing.
	''' </summary>
	Function MatchingLabelLine() As LabelLine
		If ContainingRoutineLine() Is Nothing Then Return Nothing
		For Each l As LabelLine In ContainingRoutineLine().AllLabelLines.Contents
			If l.Name.Value.ToUpper = (Label.Value.ToUpper & ":") Then Return l
		Next
		ShouldntGetHere()
		Return Nothing
	End Function

	Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		If OnErrorLineRange Is Nothing Then
			ShouldntGetHere()
			Return "//On Error Goto " & Label.ToTargetLanguage("")
		End If
		' For a range too complex to restructure, the statement is kept as a comment with a
		' warning. A conversion note is also inserted and a conversion event is raised for the
		' project.
		If OnErrorLineRange.IsUnconvertable Then
			Dim s As String = "//On Error Goto " & Label.ToTargetLanguage("") & " LorneRex Warning: could not be converted to try/catch - logic too complex"
			Dim c As New ConversionNote(ConversionNoteType.On_Error_Goto_Too_Complex, If(Not File Is Nothing, File.Id, 0), If(Not Project Is Nothing, Project.Id, 0), 0, TargetLineText.Trim, s.Trim, OriginalLineNumber, Text, True)
			c.Insert()
			If Not Project Is Nothing Then Project.RaiseConversionEvent(MC.ConversionEventType.ConversionNote, ConversionNoteType.On_Error_Goto_Too_Complex, Nothing, "")
			Return s
		End If
		' When the range uses a handler variable, the statement becomes an assignment of the
		' label's string literal to that variable.
		If OnErrorLineRange.RequiresVariableToConvert Then
			Return OnErrorLineRange.ErrorHandlerVariableName & " = " & LabelLine.LabelAsStringLiteral & ";"
		End If
		ShouldntGetHere()
		Return "//On Error Goto " & Label.ToTargetLanguage("")
	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
		Get
			If OnErrorLineRange Is Nothing Then
				ShouldntGetHere()
				Return True
			End If
			' Unconvertable ranges still emit the commented warning, so the line is converted.
			If OnErrorLineRange.IsUnconvertable Then Return True
			If OnErrorLineRange.RequiresVariableToConvert Then
				' When the range needs a handler variable, every On Error GoTo in it emits an
				' assignment except the range's own line when the try starts at it: the variable's
				' declaration already holds its label.
				If OnErrorLineRange.OnErrorGotoLine Is Me AndAlso OnErrorLineRange.BeginningLine Is Me Then Return False
				Return True
			End If
			' In a range converted without a handler variable, the statement produces no output.
			Return False
		End Get
	End Property

	''' <summary>
	''' Both fields must be set before conversion. CanConvertToTargetLanguage reads LabelLine, and
	''' ToTargetLanguage reads both fields.
	''' </summary>
	Public LabelLine As LabelLine
	Public OnErrorLineRange As OnErrorLineRange


End Class
