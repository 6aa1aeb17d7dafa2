' Rewrites a C# event subscription that fails because no overload of the handler matches the
' delegate. FixLine first splits the line at the error column into lbc and lac. For VS2008+
' projects whose delegate is System.EventHandler, it strips the "new X(...)" wrapper and keeps
' only the handler. Otherwise, a line without " += new " goes through RemoveEventHandler. A line
' with it gets its delegate type replaced by the one NewEventHandlerName derives, and an empty
' name becomes System.EventHandler. Whenever the rewrite leaves the line unchanged, the base
' FixLine handles it.
Imports System.CodeDom.Compiler
Imports System.Text.RegularExpressions

Public NotInheritable Class CompilerErrorCS0123
	Inherits CSharpCompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim lbc, lac As String
		Dim eventHandlerStart As Integer
		Dim NewLine As String
		Dim EventHandlerName As String

		lbc = LineBeforeColumn()
		lac = LineAfterColumn()
		' For VS2008+ projects, FixLbcLac moves a leading "new Type(" from lac into lbc, so lac
		' then begins at the handler argument.
		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
			FixLbcLac(lbc, lac)
		End If

		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
			If DelegateDescription() = "System.EventHandler" OrElse DelegateDescription() = "EventHandler" Then
				If lac Like "*);" Then
					' FixLbcLac changed lbc and lac, so the raw split is read again;
					' RemoveEventHandler needs lac to still start with "new ".
					lbc = LineBeforeColumn()
					lac = LineAfterColumn()
					If lac Like "new System.EventHandler(*" Then
						Fixed = True
						Return RemoveEventHandler(lbc, lac)
					End If
				End If
			End If
		End If

		eventHandlerStart = InStr(lbc, " += new ")
		If eventHandlerStart = 0 Then
			NewLine = RemoveEventHandler(lbc, lac)
			' An empty or unchanged result means nothing was stripped, so Fixed is cleared and the
			' base class decides.
			If NewLine = "" OrElse NewLine = LineText() Then
				Fixed = False
				Return MyBase.FixLine()
			End If
			Return NewLine
		End If

		EventHandlerName = NewEventHandlerName()
		If EventHandlerName = "" Then
			EventHandlerName = "System.EventHandler"
		End If

		' Whatever lies between "+= new " and the column is dropped, and lac is assumed to start
		' after the "(". For example, lbc "b.Click += new Old(" with lac "h);" becomes "b.Click +=
		' new System.EventHandler(h);".
		NewLine = Left(lbc, eventHandlerStart - 1) & " += new " & EventHandlerName & "(" & lac
		If NewLine = LineText() Then
			Return MyBase.FixLine()
		Else
			Fixed = True
			Return NewLine
		End If

	End Function

	Private Function RemoveEventHandler(ByVal lbc As String, ByVal lac As String) As String
		Dim parenPos As Integer
		Dim eventHandler As String
		Dim newLine As String

		Try

			'Do only if  "new DynamicTreeView_1.DynamicTreeViewControlBehaviorChangedEventHandler(tv.ControlBehaviorChanged_1);"
			' "new *(*" and "*);"

			If lac Like "new *(*" AndAlso lac Like "*);" Then

				parenPos = ModMain.SearchTargetLineFor(lac, "(", 1)
				If parenPos > 0 Then

					' The matching-paren index used next is read as zero-based. For lac "new
					' T(tv.Changed);", the cut leaves "(tv.Changed);" with the match at 11, so
					' eventHandler is "tv.Changed" and the tail from position 13 is ";".
					lac = Mid(lac, parenPos)

					parenPos = FindMatchingRightParen(lac, 0)
					If parenPos = -1 Then
						Return LineText()
					End If

					eventHandler = Mid(lac, 2, parenPos - 1)

					' Keep the object name and delete the event handler from lac
					newLine = lbc & eventHandler & Mid(lac, parenPos + 2)
					Fixed = True
					Return newLine

				End If

			End If

			Return LineText()

		Catch ex As Exception
			' Any exception is reported and the original line is returned untouched.
			HandleException(ex)
			Return LineText()
		End Try


	End Function

	Private Sub FixLbcLac(ByRef lbc As String, ByRef lac As String)

		Dim parenPos As Integer

		' Only applies when lbc ends in "+=" and lac starts with "new ". For example, lbc "x.Click
		' += " and lac "new Foo(h);" become "x.Click += new Foo(" and "h);".
		If lbc.Trim() Like "*+=" AndAlso lac.Trim() Like "new *" Then

			parenPos = ModCommon.SearchTargetLineFor(lac, "(")
			If parenPos <> 0 Then

				lbc = lbc & Left(lac, parenPos)
				lac = Mid(lac, parenPos + 1)

			End If
		End If
	End Sub

	Private Function NewEventHandlerName() As String
		Dim errorEventName As String
		Dim parts() As String
		Dim typeName As String

		Try

			Dim lbc = LineBeforeColumn()
			Dim lac = LineAfterColumn()
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
				FixLbcLac(lbc, lac)
			End If

			' If the line says something like this:
			'    AddHandler Me.lvwControlList.ControlActivated, AddressOf Me.lvwControlList_1(sender, e)
			' then LBC consists of "Me.lvwControlList.ControlActivated +="" " and LAC "new Controls.ControlActivatedEventHandler(" 
			' So, get the event handler name from this error line:
			'    "System.Windows.Forms.Control.ControlCollection.ControlActivatedEventHandler_1(object, System.EventArgs)"
			'   - The first part is this name. If must match the event arguments, that is, the ControlActivatedEventHandler(object, EventArgs) method.
			' VS2005 changes delegate error messages:
			'    CS0123: No overload for 'frmOptions_2_EnabledChanged' matches delegate 'System.EventHandler'


			Dim errorParts = Split(ErrorText(), "(object, ")
			' The error text must contain "(object, " exactly twice. The first piece must hold
			' exactly one "_", and the name after it must equal the event name taken from the
			' third piece.
			If errorParts.Length = 3 Then
				parts = Split(errorParts(0), "_")
				If parts.Length = 2 Then
					errorEventName = parts(1)
					If ExtractEventName(errorParts(2)) = errorEventName Then
						Return ExtractEventName(errorParts(1)) & "EventHandler"
					End If
				End If
			End If


			Dim LL = LogicalLine()
			If LL Is Nothing Then Return ""

			' When the line ends in "new Ident", the result is Ident, then the event's last dotted
			' name, then "EventHandler". For example, "o.Changed += new Foo" gives
			' "Foo.ChangedEventHandler".
			If LL.LastLogicalToken().IsIdentifierReferenceToken() _
				AndAlso LL.LastLogicalToken().PrevLogicalToken() IsNot Nothing _
				AndAlso LL.LastLogicalToken().PrevLogicalToken().IsNewToken() Then

				typeName = LL.LastLogicalToken().ToTargetLanguage("")

				parts = Split(lbc, "+=")
				If parts.Length = 2 Then
					parts = Split(parts(0), ".")
					Return typeName & "." & parts(UBound(parts)).Trim() & "EventHandler"
				End If

			End If

			' A fixed table of delegate types for known event names, used only for VS2008+
			' projects.
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
				Select Case EventName(lbc)
					Case "CheckForUpdateCompleted"
						Return "System.Deployment.Application.CheckForUpdateCompletedEventHandler"
					Case "DownloadFileGroupCompleted"
						Return "System.Deployment.Application.DownloadFileGroupCompletedEventHandler"
					Case "UpdateProgressChanged"
						Return "System.Deployment.Application.DeploymentProgressChangedEventHandler"
					Case "UpdateCompleted"
						Return "System.ComponentModel.AsyncCompletedEventHandler"
					Case "AddingNew"
						Return "System.ComponentModel.AddingNewEventHandler"

				End Select
			End If


			Return ""

		Catch ex As Exception
			HandleException(ex)
			Return ""
		End Try


	End Function

	Private Function EventName(ByVal lbc As String) As String

		' Returns "" unless "+=" occurs exactly once. For example, "this.bw.UpdateCompleted += "
		' gives "UpdateCompleted".
		Dim parts() As String = Split(lbc, "+=")
		If parts.Length = 2 Then
			parts = Split(parts(0), ".")
			Return parts(UBound(parts)).Trim()
		End If

		Return ""

	End Function

	Private Function ExtractEventName(ByVal s As String) As String
		Dim eventPos As Integer
		Dim parts() As String

		' Takes the text before "EventArgs" and returns its last dotted segment. For example,
		' "System.Windows.Forms.MouseEventArgs)" gives "Mouse".
		eventPos = InStr(s, "EventArgs")
		parts = Split(Left(s, eventPos - 1), ".")
		Return parts(UBound(parts))
	End Function


	Private Function MethodName() As String
		' The word index into the error text depends on the project version: 3 for VS2005+,
		' otherwise 1.
		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
			Return ErrorTextWord(3)
		End If
		Return ErrorTextWord(1)
	End Function

	' VS2003 CS0123: No overload for '_SEnd_1' matches delegate 'System.EventHandler'
	' VS2005 CS0123: No overload for 'radCOVCommandButton_SEnd_1' matches delegate 'System.EventHandler'
	'        CS0123: No overload for 'radCOVCommandButton_SEnter_1' matches delegate 'System.EventHandler'
	Private Function DelegateDescription() As String
		Dim errText As String
		Dim p1 As Integer
		Dim s As String

		' For VS2005+, word 6 of the error text is the quoted delegate, as in the messages shown
		' above.
		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
			Return ErrorTextWord(6)
		End If

		errText = ErrorText()
		p1 = InStr(errText, "does not match delegate '")
		If p1 = 0 Then
			Return ""
		End If

		' 25 is the length of "does not match delegate '", so s starts at the delegate name, and
		' the last character (the closing quote) is dropped.
		s = Mid$(errText, p1 + 25)
		Return Left(s, s.Length - 1)
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0123"
	End Function
End Class
