' Copies the state of each control on the options form into the matching ApplicationSettings
' property as soon as the user changes it. Most handlers cast the sender to CheckBox, assign its
' Checked value to one setting, and pass any exception to HandleException. The indentation and
' brace handlers act only once LoadEventFired is True; after storing the value they pass the
' sender to FormatIndentationCSharpCode or FormatBracesCSharpCode. The C# option handlers also
' call SaveSettings after each assignment. A few handlers change other controls as well: they
' enable the compiler passes panel, disable the linked-file template box, or toggle whitespace
' marks in the seIndentation and seBraces editors.
Imports System.Windows.Forms
Imports ActiproSoftware.SyntaxEditor

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region " Convert Automatically "

    ''' <summary>
    ''' Each handler in this region is bound by its Handles clause to exactly one check box, so
    ''' sender is always that box. The value stored is the box's state after the change. There is no
    ''' LoadEventFired guard here, so a Checked change made from code runs the handler and writes
    ''' the setting just as a user click does.
    ''' </summary>
    Private Sub chkIsNothing_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsNothing.CheckedChanged

        Try
            ' DirectCast does no conversion. If sender were not a CheckBox, it would raise
            ' InvalidCastException, which the Catch below receives.
            ApplicationSettings.ConvertIsNothing = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            ' Any exception from the cast or from the settings property setter goes to
            ' HandleException. It therefore does not propagate out of the event handler into the
            ' form's message loop.
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkChr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChr.CheckedChanged

        Try
            ' Same cast-and-assign pattern as chkIsNothing. Only the target flag differs.
            ApplicationSettings.ConvertChrFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkLen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLen.CheckedChanged

        Try
            ApplicationSettings.ConvertLenFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkUCase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUCase.CheckedChanged

        Try
            ApplicationSettings.ConvertUCaseFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkLCase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLCase.CheckedChanged

        Try
            ApplicationSettings.ConvertLCaseFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkLeft_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLeft.CheckedChanged

        Try
            ' Left, Right, Mid and the trim functions each have their own independent flag.
            ' Checking one has no effect on the others.
            ApplicationSettings.ConvertLeftFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRight.CheckedChanged

        Try
            ApplicationSettings.ConvertRightFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkRTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRTrim.CheckedChanged

        Try
            ApplicationSettings.ConvertRTrimFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkLTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLTrim.CheckedChanged

        Try
            ApplicationSettings.ConvertLTrimFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkTrim_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTrim.CheckedChanged

        Try
            ApplicationSettings.ConvertTrimFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkMid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMid.CheckedChanged

        Try
            ApplicationSettings.ConvertMidFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkReplace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReplace.CheckedChanged

        Try
            ApplicationSettings.ConvertReplaceFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkSplit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSplit.CheckedChanged

        Try
            ApplicationSettings.ConvertSplitFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkJoin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkJoin.CheckedChanged

        Try
            ApplicationSettings.ConvertJoinFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkFormatCurrency_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFormatCurrency.CheckedChanged

        Try
            ApplicationSettings.ConvertFormatCurrencyFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkMsgBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMsgBox.CheckedChanged

        Try
            ' ConvertMsgBoxFunction follows the same pattern. No other control on the form is
            ' enabled or disabled by it.
            ApplicationSettings.ConvertMsgBoxFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkInStr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInStr.CheckedChanged

        Try
            ApplicationSettings.ConvertInStrFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

#End Region

#Region " Showing and Configuring Message Boxes "

    ''' <summary>
    ''' The handlers in this region decide which screens and prompts appear. They use the same
    ''' cast-and-assign pattern as the conversion flags above.
    ''' </summary>
    Private Sub chkShowProjectConversionOptionsScreen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowProjectConversionOptionsScreen.CheckedChanged

        Try
            ApplicationSettings.ShowProjectConversionOptionsScreen = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkPromptForAlreadyConverted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPromptForAlreadyConverted.CheckedChanged

        Try
            ApplicationSettings.PromptIfAlreadyConverted = DirectCast(sender, CheckBox).Checked

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub cboAfterChecking_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAfterChecking.SelectedIndexChanged

        Try
            ' Stores the combo box's displayed Text rather than SelectedIndex. The saved setting
            ' is therefore the item's wording, and renaming an item changes the string written
            ' here.
            ApplicationSettings.AfterCheckingForProblemsActionString = cboAfterChecking.Text
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

#End Region

#Region " Visual Basic 2005 / .NET 2.0 "

    ''' <summary>
    ''' Each of the UBound, LBound and IIf handlers writes its own flag. None of them reads or
    ''' changes the others.
    ''' </summary>
    Private Sub chkUBound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUBound.CheckedChanged
        Try
            ApplicationSettings.ConvertUBoundFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkLBound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLBound.CheckedChanged
        Try
            ApplicationSettings.ConvertLBoundFunction = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub chkIIF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIIF.CheckedChanged
        Try
            ' The fully qualified System.Windows.Forms.CheckBox is the same type the Imports make
            ' available as CheckBox, so the cast behaves like the others.
            ApplicationSettings.ConvertIIFFunction = DirectCast(sender, System.Windows.Forms.CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region " With Statement "

    ''' <summary>
    ''' The four With-statement options are independent flags. Each is keyed to one kind of With
    ''' target: variable, property, method or unknown.
    ''' </summary>
    Private Sub chkWithVariable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithVariable.CheckedChanged
        Try
            ApplicationSettings.WithVariableTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkWithProperty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithProperty.CheckedChanged

        Try
            ApplicationSettings.WithPropertyTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkWithMethod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithMethod.CheckedChanged

        Try
            ApplicationSettings.WithMethodTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkWithUnknown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithUnknown.CheckedChanged

        Try
            ApplicationSettings.WithUnknownTempVar = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

#End Region

#Region " General "

    Private Sub chkPlusPlus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPlusPlus.CheckedChanged

        Try
            ' Increment and decrement options are stored separately. Enabling ++ does not turn on
            ' --.
            ApplicationSettings.ConvertToPlusPlus = DirectCast(sender, CheckBox).Checked

        Catch ex As Exception
            HandleException(ex)
        End Try


    End Sub
    Private Sub chkMinusMinus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMinusMinus.CheckedChanged

        Try
            ApplicationSettings.ConvertToMinusMinus = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkCreateTempForRef_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateTempForRef.CheckedChanged

        Try
            ' Written directly from the box's state, with no dependency on ChangeByRefToByVal
            ' further down.
            ApplicationSettings.CreateTempVarForRef = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkDeadCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDeadCode.CheckedChanged

        Try
            ApplicationSettings.CommentOutDeadCode = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' The handler name ends in Comments, but the Handles clause binds it to chkMissingXmlComment.
    ''' The clause, not the name, decides which control raises it.
    ''' </summary>
    Private Sub chkMissingXmlComments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMissingXmlComment.CheckedChanged

        Try

            ' The property is spelled SupressMissingXmlComments. Any other code that reads this
            ' option must use that exact spelling.
            ApplicationSettings.SupressMissingXmlComments = DirectCast(sender, CheckBox).Checked

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkChangeByRefToByVal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChangeByRefToByVal.CheckedChanged

        Try
            ApplicationSettings.ChangeByRefToByVal = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkNonStaticInitializers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNonStaticInitializers.CheckedChanged

        Try
            ApplicationSettings.PutNonStaticInitializersIntoConstructors = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub chkPromptIfVisualStudioNotFound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPromptIfVisualStudioNotFound.CheckedChanged

        Try
            ApplicationSettings.PromptIfVisualStudioNotFound = DirectCast(sender, CheckBox).Checked
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Changes only what the seIndentation editor displays. No ApplicationSettings value is
    ''' written, so the choice is not stored by this handler.
    ''' </summary>
    Private Sub chkShowWhitespace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowWhitespace.CheckedChanged

        Try
            With seIndentation

                ' Spaces and tabs are always shown or hidden together. There is no state where
                ' only one of them is visible.
                If chkShowWhitespace.Checked = True Then
                    .WhitespaceSpacesVisible = True
                    .WhitespaceTabsVisible = True
                Else
                    .WhitespaceSpacesVisible = False
                    .WhitespaceTabsVisible = False
                End If

            End With
        Catch ex As Exception
            ' The full exception text is shown in a message box first, and then the same exception
            ' is passed to HandleException.
            MsgBox(ex.ToString)
            HandleException(ex)
        End Try

    End Sub


#End Region

#Region " Formatting "

#Region " Indentation "

#Region " Events "

    ''' <summary>
    ''' Changes are ignored until LoadEventFired is True. Before that point the setting is not
    ''' written and FormatIndentationCSharpCode is not called.
    ''' </summary>
    Private Sub chkIndentBlockContents_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndentBlockContents.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.IndentBlockContents = chkIndentBlockContents.Checked
            ' The setting is assigned before formatting, so FormatIndentationCSharpCode runs after
            ' the new value is already in ApplicationSettings. The sender is passed on unchanged.
            FormatIndentationCSharpCode(sender)
        End If
    End Sub
    Private Sub chkIndentCaseLabels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndentCaseLabels.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.IndentCaseLabels = chkIndentCaseLabels.Checked
            ' Same guard-assign-format order as chkIndentBlockContents. Swapping the two lines
            ' would format with the previous value of IndentCaseLabels.
            FormatIndentationCSharpCode(sender)
        End If
    End Sub
    Private Sub chkIndentCaseContents_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndentCaseContents.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.IndentCaseContents = chkIndentCaseContents.Checked
            FormatIndentationCSharpCode(sender)
        End If
    End Sub
    Private Sub chkIndentOpeningClosingBraces_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndentOpeningClosingBraces.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.IndentOpeningClosingBraces = chkIndentOpeningClosingBraces.Checked
            FormatIndentationCSharpCode(sender)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the CheckedChanged handlers, this Click handler has no LoadEventFired guard and
    ''' writes no setting. It only calls FormatIndentationCSharpCode with the clicked box.
    ''' </summary>
    Private Sub chkIndentBlockContents_Click(sender As Object, e As EventArgs) Handles chkIndentBlockContents.Click
        FormatIndentationCSharpCode(sender)
    End Sub

#End Region

#End Region

#Region " Braces "

#Region " Events "

    ''' <summary>
    ''' The brace handlers follow the indentation pattern. They do nothing before LoadEventFired is
    ''' True; after that they assign first, then call FormatBracesCSharpCode with the sender.
    ''' </summary>
    Private Sub chkOpeningBraceNewLineTypes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOpeningBraceNewLineTypes.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.OpeningBraceOnNewLineForTypes = chkOpeningBraceNewLineTypes.Checked
            FormatBracesCSharpCode(sender)
        End If
    End Sub
    Private Sub chkOpeningBraceNewLineMethods_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOpeningBraceNewLineMethods.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.OpeningBraceOnNewLineForMethods = chkOpeningBraceNewLineMethods.Checked
            FormatBracesCSharpCode(sender)
        End If
    End Sub
    Private Sub chkOpeningBraceNewLineControlBlocks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOpeningBraceNewLineControlBlocks.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.OpeningBraceOnNewLineForControlBlocks = chkOpeningBraceNewLineControlBlocks.Checked
            FormatBracesCSharpCode(sender)
        End If
    End Sub
    Private Sub chkNewLineElse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNewLineElse.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.ElseOnNewLine = chkNewLineElse.Checked
            ' ElseOnNewLine, CatchOnNewLine and FinallyOnNewLine are separate flags. Each box
            ' changes only its own keyword's placement setting.
            FormatBracesCSharpCode(sender)
        End If
    End Sub
    Private Sub chkNewLineCatch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNewLineCatch.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.CatchOnNewLine = chkNewLineCatch.Checked
            FormatBracesCSharpCode(sender)
        End If
    End Sub
    Private Sub chkNewLineFinally_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNewLineFinally.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.FinallyOnNewLine = chkNewLineFinally.Checked
            FormatBracesCSharpCode(sender)
        End If
    End Sub

    ''' <summary>
    ''' Same show-whitespace logic as chkShowWhitespace, applied to the seBraces editor instead of
    ''' seIndentation. Again no setting is stored.
    ''' </summary>
    Private Sub chkShowWhitespaceBraces_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowWhitespaceBraces.CheckedChanged
        Try
            With seBraces
                If chkShowWhitespaceBraces.Checked = True Then
                    .WhitespaceSpacesVisible = True
                    .WhitespaceTabsVisible = True
                Else
                    .WhitespaceSpacesVisible = False
                    .WhitespaceTabsVisible = False
                End If
            End With
        Catch ex As Exception
            ' As in the indentation whitespace handler, the exception text is displayed and then
            ' passed to HandleException.
            MsgBox(ex.ToString)
            HandleException(ex)
        End Try
    End Sub

#End Region

#End Region

#End Region

    Private Sub chkShowConversionSummary_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub chkWarnConvertingHighSeverityProblems_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWarnConvertingHighSeverityProblems.CheckedChanged
        Try

            ' Written on every Checked change, with no LoadEventFired guard, like the conversion
            ' flags.
            ApplicationSettings.WarnConvertingHighSeverityProblems = DirectCast(sender, CheckBox).Checked

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkWarnOpeningCSharpProjectWithCompilerErrors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWarnOpeningCSharpProjectWithCompilerErrors.CheckedChanged
        Try

            ' The control name says OpeningCSharpProjectWithCompilerErrors, but the property is
            ' WarnOpenCSharpProjectWithErrors. The Handles clause ties them together.
            ApplicationSettings.WarnOpenCSharpProjectWithErrors = DirectCast(sender, CheckBox).Checked

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#Region " Detect Problems "

#Region " When Converting "

    Private Sub chkDetectDuringConversion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDetectDuringConversion.CheckedChanged
        Try

            ' The control is named chkDetectDuringConversion, but the value goes to the property
            ' spelled DetectUnitializedVariables.
            ApplicationSettings.DetectUnitializedVariables = DirectCast(sender, CheckBox).Checked

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkRespondToCS0165_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRespondToCS0165.CheckedChanged
        Try

            ' CS0165 is the C# compiler error for use of an unassigned local variable. This flag
            ' is stored independently of the detection flag above.
            ApplicationSettings.RespondToCS0165 = DirectCast(sender, CheckBox).Checked

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


#End Region

#End Region

#Region " Compiler Errors "

    Private Sub chkFixCompilerErrors_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFixCompilerErrors.CheckedChanged
        Try
            ' The setting is written first and then read back. This keeps the panel's enabled
            ' state equal to the stored value even if the setter were to adjust it.
            ApplicationSettings.FixCompilerErrors = DirectCast(sender, CheckBox).Checked
            ' Disabling a WinForms panel also disables the controls inside it. The compiler-pass
            ' options become unusable while FixCompilerErrors is False.
            flpCompilerPasses.Enabled = ApplicationSettings.FixCompilerErrors
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region " C# Options "

    ''' <summary>
    ''' Every handler in this region calls SaveSettings right after assigning its flag. The handlers
    ''' earlier in this file do not make that call.
    ''' </summary>
    Private Sub chkDetectBom_CheckedChanged(sender As Object, e As EventArgs) Handles chkDetectBom.CheckedChanged
        Try
            ApplicationSettings.DetectBom = DirectCast(sender, CheckBox).Checked
            ' If SaveSettings throws, the flag has already been assigned in ApplicationSettings.
            ' The exception then goes to HandleException like any other.
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkUseDynamic_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseDynamic.CheckedChanged
        Try

            ' Same assign-then-save order as chkDetectBom.
            ApplicationSettings.UseDynamicKeyword = DirectCast(sender, CheckBox).Checked
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkHonorVBLineContinuations_CheckedChanged(sender As Object, e As EventArgs) Handles chkHonorVBLineContinuations.CheckedChanged
        Try
            ApplicationSettings.HonorVBLineContinuations = DirectCast(sender, CheckBox).Checked
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkUseOriginalConvertedLine_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseOriginalConvertedLine.CheckedChanged
        Try
            ' Stored and saved immediately, like the other C# options. No other control's state
            ' depends on it.
            ApplicationSettings.UseOriginalConvertedLineIfError = DirectCast(sender, CheckBox).Checked
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkReferenceEquals_CheckedChanged(sender As Object, e As EventArgs) Handles chkReferenceEquals.CheckedChanged
        Try
            ApplicationSettings.ReferenceEquals = DirectCast(sender, CheckBox).Checked
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkUseRoslyn_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseRoslyn.CheckedChanged
        Try
            ' Saved immediately. It does not enable or disable other controls on the form.
            ApplicationSettings.UseRoslyn = DirectCast(sender, CheckBox).Checked
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub chkConvertToShortCircuit_CheckedChanged(sender As Object, e As EventArgs) Handles chkConvertToShortCircuit.CheckedChanged
        Try
            ' Stored and saved in the same two steps as the rest of this region.
            ApplicationSettings.ConvertToShortCircuitBoolean = DirectCast(sender, CheckBox).Checked
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' A radio button raises CheckedChanged both when it becomes checked and when it becomes
    ''' unchecked. That is why the setting is written only inside the Checked test.
    ''' </summary>
    Private Sub rbTabs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTabs.CheckedChanged
        If LoadEventFired = True Then
            If rbTabs.Checked = True Then
                ApplicationSettings.IndentationChar = IndentationCharType.Tabs
                ' SetTabOrSpaceWording runs after IndentationChar is assigned, so it sees the new
                ' choice.
                SetTabOrSpaceWording()
            End If
            ' This call sits outside the Checked test. Formatting therefore runs on both
            ' transitions once LoadEventFired is True, even when this button is the one being
            ' unchecked.
            FormatIndentationCSharpCode(sender)
        End If
    End Sub

    Private Sub rbSpaces_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSpaces.CheckedChanged
        If LoadEventFired = True Then
            If rbSpaces.Checked = True Then
                ' Mirrors rbTabs. Only the button that becomes checked writes IndentationChar and
                ' updates the wording.
                ApplicationSettings.IndentationChar = IndentationCharType.Spaces
                SetTabOrSpaceWording()
            End If
            FormatIndentationCSharpCode(sender)
        End If
    End Sub

    Private Sub rbLabelsDontIndent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLabelsDontIndent.CheckedChanged
        If LoadEventFired = True Then
            ' Each of the three label buttons writes one IndentLabelsType value and then formats
            ' with the sender, all behind the LoadEventFired guard.
            ApplicationSettings.IndentLabels = IndentLabelsType.Do_Not_Indent
            FormatIndentationCSharpCode(sender)
        End If
    End Sub

    Private Sub rbLabelsIndentNormally_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLabelsIndentNormally.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.IndentLabels = IndentLabelsType.Indent_Normally
            FormatIndentationCSharpCode(sender)
        End If
    End Sub

    Private Sub rbLabelsOneIndentationLess_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLabelsOneIndentationLess.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.IndentLabels = IndentLabelsType.One_Less_Than_Current
            FormatIndentationCSharpCode(sender)
        End If
    End Sub

    Private Sub rbAlwaysUseBraces_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAlwaysUseBraces.CheckedChanged
        If LoadEventFired = True Then
            ' The brace-usage buttons store a BracesInControlBlocksType value and refresh through
            ' FormatBracesCSharpCode rather than the indentation formatter.
            ApplicationSettings.BracesInControlBlocks = BracesInControlBlocksType.Always
            FormatBracesCSharpCode(sender)
        End If
    End Sub

    Private Sub rbUseBracesWhenNecessary_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUseBracesWhenNecessary.CheckedChanged
        If LoadEventFired = True Then
            ApplicationSettings.BracesInControlBlocks = BracesInControlBlocksType.When_Necessary
            FormatBracesCSharpCode(sender)
        End If
    End Sub

    Private Sub rbConvertLinkedFilesToNonLinked_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbConvertLinkedFilesToNonLinked.CheckedChanged
        If LoadEventFired = True Then
            ' Sets ConvertLinkedFilesToNonLinked to True and, in the same guarded block, disables
            ' txtLinkedFileFolderTemplate.
            ApplicationSettings.ConvertLinkedFilesToNonLinked = True
            txtLinkedFileFolderTemplate.Enabled = False
        End If
    End Sub


#End Region

End Class
