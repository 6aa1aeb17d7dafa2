' Shows the application settings as an options dialog and writes the user's changes back into
' ApplicationSettings. At Load, LoadComboBoxes fills the lists, LoadOptions copies each setting
' into its control, and only then is LoadEventFired set, so the handlers that check it ignore the
' changes that loading makes. Choosing a node in tvOptions runs AfterSelect, which matches the
' node's text and calls ShowOptionsPanel. ShowOptionsPanel hides every panel and moves the chosen
' one into pnlDetails. Several pages also refresh a C# sample in a syntax editor through
' FormatSampleCode. Closing the form runs SaveStringReplacements and then
' ApplicationSettings.SaveSettings.
Partial Public Class frmOptions
    Inherits Form

    ''' <summary>
    ''' Checks LoadEventFired, so the assignment in LoadOptions that sets this button does not write
    ''' back or change enablement; LoadOptions sets the template box's Enabled state itself after
    ''' loading.
    ''' </summary>
    Private Sub rbConvertLinkedFilesToLinked_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbConvertLinkedFilesToLinked.CheckedChanged
        If LoadEventFired Then
            ApplicationSettings.ConvertLinkedFilesToNonLinked = False
            txtLinkedFileFolderTemplate.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Writes True without reading Checked, so it also runs when this button is being unchecked;
    ''' rbInitializeWhenNecessary_CheckedChanged writes False on the same changes. Disabling
    ''' flpInitializeWhenNecessary greys out the options that apply only to on-demand
    ''' initialization, and the sample box is reloaded.
    ''' </summary>
    Private Sub rbAlwaysInitialize_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbAlwaysInitialize.CheckedChanged
        If LoadEventFired Then
            ApplicationSettings.AlwaysInitializeVariables = True
            flpInitializeWhenNecessary.Enabled = False
            LoadVariableInitializationCodeBox()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors rbAlwaysInitialize_CheckedChanged with the opposite value and enablement, and
    ''' reloads the sample box the same way.
    ''' </summary>
    Private Sub rbInitializeWhenNecessary_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbInitializeWhenNecessary.CheckedChanged
        If LoadEventFired Then
            ApplicationSettings.AlwaysInitializeVariables = False
            flpInitializeWhenNecessary.Enabled = True
            LoadVariableInitializationCodeBox()
        End If
    End Sub

    ''' <summary>
    ''' Only direct children of the panel are visited, so labels and other non-checkbox controls are
    ''' skipped, and checkboxes nested inside child containers are left unchanged.
    ''' </summary>
    Private Sub llSelectAllVBNamespace_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelectAllVBNamespace.LinkClicked
        Try

            For Each c As Control In flpReduceDependenciesOnVbNamespace.Controls
                If TypeOf c Is CheckBox Then
                    DirectCast(c, CheckBox).Checked = True
                End If
            Next

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Same walk as the select-all link, but it clears each direct child checkbox.
    ''' </summary>
    Private Sub llSelectNoneVBNamespace_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelectNoneVBNamespace.LinkClicked
        Try

            For Each c As Control In flpReduceDependenciesOnVbNamespace.Controls
                If TypeOf c Is CheckBox Then
                    DirectCast(c, CheckBox).Checked = False
                End If
            Next

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Runs each time the form is activated, including the first time it is shown after Load.
    ''' </summary>
    Private Sub frmOptions_Activated(sender As System.Object, e As System.EventArgs) Handles MyBase.Activated
        MouseNormal()
    End Sub

    ''' <summary>
    ''' The order of steps matters here. Samples must exist before a node is selected, because
    ''' AfterSelect may call FormatSampleCode. The controls must hold their loaded values before
    ''' LoadEventFired is set, and sizes are measured only after the wording and node selection are
    ''' in place.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Samples = CodeSamples.Load()

            ' The designer text carries a ##DIAG## placeholder that becomes a file pattern; for a
            ' base name of "diag" it would read "diag_*.txt".
            lblDiagDescription.Text = Replace(lblDiagDescription.Text, "##DIAG##", ApplicationSettings.DiagnosticsBaseFileName & "_*.txt")

            ' (Height - ClientSize.Height) is the title bar and border height. For example, Top 10
            ' and Height 400 for the group box, a bottom strip of 40, a frame of 39 and padding of
            ' 10 give 10+400+40+39+10 = 499.
            Height = gbReduceDependencies.Height + gbReduceDependencies.Top + flpBottom.Height + (Height - ClientSize.Height) + 10
            pnlDetails.Dock = DockStyle.Fill

            tvOptions.ExpandAll()
            ' The tab control stays hidden, and option panels are displayed by moving them into
            ' pnlDetails instead.
            tcOptions.Visible = False

            ' Called after ExpandAll, so the tree is fully expanded when its preferred width is
            ' worked out.
            splcOptions.SplitterDistance = GetPreferredTreeviewWidth(tvOptions)

            LoadComboBoxes()
            ' Must follow LoadComboBoxes, so that setting each combo's Text finds a matching item
            ' in an already-filled list.
            LoadOptions()

            ' Set only after LoadOptions, so the CheckedChanged and ValueChanged handlers that
            ' test this flag ignore the values loading assigns. It is set before the node
            ' selection below, which is a user-visible state change.
            LoadEventFired = True

            If InitialNode = "" Then
                InitialNode = "nodProgramFlow"
            End If
            ' Nodes(key) searches only the top-level nodes by Name, so InitialNode must name a
            ' root node. Assigning SelectedNode raises AfterSelect, which shows the matching
            ' panel.
            tvOptions.SelectedNode = tvOptions.Nodes(InitialNode)

            ' Runs after LoadOptions has set rbTabs and udNbrIndents, which the wording depends
            ' on.
            SetTabOrSpaceWording()

            lblWithCode.Height = FindLabelHeight(lblWithCode) + 10

            ' Sizes each indentation group box to end just past lblTabSpace plus margins. For
            ' example, Left 120, Width 40, panel offset 6 and margin 8 give 174. The splitter then
            ' sits at 174 + box Left 3 + 5 = 182, just right of the boxes.
            grpIndentCharLength.Width = lblTabSpace.Left + lblTabSpace.Width + flpIndentCharLength.Left + 8
            grpIndentTheFollowing.Width = grpIndentCharLength.Width
            grpGotoLabels.Width = grpIndentCharLength.Width
            splcCSharpIndentation.SplitterDistance = grpIndentCharLength.Width + grpIndentCharLength.Left + 5

            ' Uses the same sizing rule for the braces page, taking the right edge of
            ' rbAlwaysUseBraces as the widest content.
            gbBracesInControlBlocks.Width = rbAlwaysUseBraces.Left + rbAlwaysUseBraces.Width + flpBracesInControlBlocks.Left + 8
            gbNewLines.Width = gbBracesInControlBlocks.Width
            splcCSharpBraces.SplitterDistance = gbBracesInControlBlocks.Width + gbBracesInControlBlocks.Left + 5

            ' The Graphics object is disposed by Using once the measurement is taken.
            Using graphics = seBraces.CreateGraphics

                ' The form is made wide enough for the tree, the braces options column and 64 "X"
                ' characters in the editor's font, so the sample code shows about 64 columns
                ' without scrolling.
                Width = CInt(tvOptions.Width + splcCSharpBraces.SplitterDistance + graphics.MeasureString(New String("X"c, 64), seBraces.Font).Width)
            End Using

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Each combo gets its list of allowed strings from ApplicationSettings; LoadOptions later
    ''' selects one of them by Text.
    ''' </summary>
    Private Sub LoadComboBoxes()

        LoadComboBox(cboProjectAlreadyConverted, ApplicationSettings.ProjectAlreadyConvertedActionStrings)
        LoadComboBox(cboAfterChecking, ApplicationSettings.AfterCheckingActionStrings)
        LoadComboBox(cboAfterConverting, ApplicationSettings.AfterConvertingActionStrings)
        LoadComboBox(cboVbCrLf, ApplicationSettings.VbCrLfConversionStrings)
        LoadComboBox(cboFileErrorAction, ApplicationSettings.FileErrorActionStrings)
        LoadComboBox(cboMinProblemSeverity, ApplicationSettings.MinProblemSeverityStrings)
        LoadComboBox(cboMinNoteSeverity, ApplicationSettings.MinNoteSeverityStrings)
        LoadComboBox(cboCompileMethod, ApplicationSettings.CompileMethodStrings)

    End Sub

    ''' <summary>
    ''' Copies every stored setting into its control and sets the enablement that depends on those
    ''' values. It runs while LoadEventFired is still False, so guarded handlers do not write the
    ''' values back.
    ''' </summary>
    Private Sub LoadOptions()

        chkPromptForAlreadyConverted.Checked = ApplicationSettings.PromptIfAlreadyConverted
        chkPromptIfVisualStudioNotFound.Checked = ApplicationSettings.PromptIfVisualStudioNotFound
        cboProjectAlreadyConverted.Text = ApplicationSettings.ProjectAlreadyConvertedActionString
        cboAfterChecking.Text = ApplicationSettings.AfterCheckingForProblemsActionString
        cboAfterConverting.Text = ApplicationSettings.AfterConvertingActionString
        cboFileErrorAction.Text = ApplicationSettings.FileErrorActionString

        chkPlusPlus.Checked = ApplicationSettings.ConvertToPlusPlus
        chkMinusMinus.Checked = ApplicationSettings.ConvertToMinusMinus

        chkCreateTempForRef.Checked = ApplicationSettings.CreateTempVarForRef
        chkDeadCode.Checked = ApplicationSettings.CommentOutDeadCode
        chkChangeByRefToByVal.Checked = ApplicationSettings.ChangeByRefToByVal
        chkNonStaticInitializers.Checked = ApplicationSettings.PutNonStaticInitializersIntoConstructors
        chkMissingXmlComment.Checked = ApplicationSettings.SupressMissingXmlComments

        ' NumericUpDown.Value throws ArgumentOutOfRangeException if the stored number is outside
        ' the control's Minimum and Maximum. During Load that exception goes to HandleException,
        ' and the rest of Load is skipped.
        udNbrParallelProcesses.Value = ApplicationSettings.NbrParallelProcesses

        chkWarnConvertingHighSeverityProblems.Checked = ApplicationSettings.WarnConvertingHighSeverityProblems
        chkWarnOpeningCSharpProjectWithCompilerErrors.Checked = ApplicationSettings.WarnOpenCSharpProjectWithErrors
        chkShowProjectConversionOptionsScreen.Checked = ApplicationSettings.ShowProjectConversionOptionsScreen
        chkUseDynamic.Checked = ApplicationSettings.UseDynamicKeyword

        chkHonorVBLineContinuations.Checked = ApplicationSettings.HonorVBLineContinuations

        chkReferenceEquals.Checked = ApplicationSettings.ReferenceEquals

        chkUseRoslyn.Checked = ApplicationSettings.UseRoslyn

        chkConvertToShortCircuit.Checked = ApplicationSettings.ConvertToShortCircuitBoolean

        chkIsNothing.Checked = ApplicationSettings.ConvertIsNothing

        chkChr.Checked = ApplicationSettings.ConvertChrFunction
        chkJoin.Checked = ApplicationSettings.ConvertJoinFunction
        chkLCase.Checked = ApplicationSettings.ConvertLCaseFunction
        chkLeft.Checked = ApplicationSettings.ConvertLeftFunction
        chkLen.Checked = ApplicationSettings.ConvertLenFunction
        chkLTrim.Checked = ApplicationSettings.ConvertLTrimFunction
        chkMid.Checked = ApplicationSettings.ConvertMidFunction
        chkMsgBox.Checked = ApplicationSettings.ConvertMsgBoxFunction
        chkReplace.Checked = ApplicationSettings.ConvertReplaceFunction
        chkRight.Checked = ApplicationSettings.ConvertRightFunction
        chkRTrim.Checked = ApplicationSettings.ConvertRTrimFunction
        chkSplit.Checked = ApplicationSettings.ConvertSplitFunction
        chkTrim.Checked = ApplicationSettings.ConvertTrimFunction
        chkUCase.Checked = ApplicationSettings.ConvertUCaseFunction
        chkUBound.Checked = ApplicationSettings.ConvertUBoundFunction
        chkLBound.Checked = ApplicationSettings.ConvertLBoundFunction
        chkIIF.Checked = ApplicationSettings.ConvertIIFFunction
        cboVbCrLf.Text = ApplicationSettings.VBCrLfConversionString
        chkInStr.Checked = ApplicationSettings.ConvertInStrFunction
        chkFormatCurrency.Checked = ApplicationSettings.ConvertFormatCurrencyFunction

        chkWithMethod.Checked = ApplicationSettings.WithMethodTempVar
        chkWithProperty.Checked = ApplicationSettings.WithPropertyTempVar
        chkWithUnknown.Checked = ApplicationSettings.WithUnknownTempVar
        chkWithVariable.Checked = ApplicationSettings.WithVariableTempVar

        ' Each radio button is set from its own comparison, so a stored value that matches neither
        ' leaves both buttons unchecked.
        rbTabs.Checked = ApplicationSettings.IndentationChar = IndentationCharType.Tabs
        rbSpaces.Checked = ApplicationSettings.IndentationChar = IndentationCharType.Spaces
        udNbrIndents.Value = ApplicationSettings.IndentationLength

        chkIndentBlockContents.Checked = ApplicationSettings.IndentBlockContents
        chkIndentCaseLabels.Checked = ApplicationSettings.IndentCaseLabels
        chkIndentCaseContents.Checked = ApplicationSettings.IndentCaseContents
        chkIndentOpeningClosingBraces.Checked = ApplicationSettings.IndentOpeningClosingBraces

        ' Each of the three label options is compared separately in the same way; at most one
        ' button matches.
        rbLabelsDontIndent.Checked = ApplicationSettings.IndentLabels = IndentLabelsType.Do_Not_Indent
        rbLabelsIndentNormally.Checked = ApplicationSettings.IndentLabels = IndentLabelsType.Indent_Normally
        rbLabelsOneIndentationLess.Checked = ApplicationSettings.IndentLabels = IndentLabelsType.One_Less_Than_Current

        rbAlwaysUseBraces.Checked = ApplicationSettings.BracesInControlBlocks = BracesInControlBlocksType.Always
        rbUseBracesWhenNecessary.Checked = ApplicationSettings.BracesInControlBlocks = BracesInControlBlocksType.When_Necessary

        chkOpeningBraceNewLineTypes.Checked = ApplicationSettings.OpeningBraceOnNewLineForTypes
        chkOpeningBraceNewLineMethods.Checked = ApplicationSettings.OpeningBraceOnNewLineForMethods
        chkOpeningBraceNewLineControlBlocks.Checked = ApplicationSettings.OpeningBraceOnNewLineForControlBlocks

        chkNewLineElse.Checked = ApplicationSettings.ElseOnNewLine
        chkNewLineCatch.Checked = ApplicationSettings.CatchOnNewLine
        chkNewLineFinally.Checked = ApplicationSettings.FinallyOnNewLine

        cboMinProblemSeverity.Text = ApplicationSettings.MinProblemSeverityString
        cboMinNoteSeverity.Text = ApplicationSettings.MinNoteSeverityString
        cboCompileMethod.Text = ApplicationSettings.CompileMethodString

        txtTargetFolder.Text = ApplicationSettings.DefaultTargetFolder
        txtLinkedFileFolderTemplate.Text = ApplicationSettings.LinkedFileTargetFolder
        rbConvertLinkedFilesToNonLinked.Checked = ApplicationSettings.ConvertLinkedFilesToNonLinked
        ' Derived from its partner rather than from the setting, so exactly one of the two
        ' linked-file buttons ends up checked.
        rbConvertLinkedFilesToLinked.Checked = Not rbConvertLinkedFilesToNonLinked.Checked

        LoadStringSubstitutions()

        ' Needed here because rbConvertLinkedFilesToLinked_CheckedChanged ignores changes made
        ' before LoadEventFired is set.
        If Not rbConvertLinkedFilesToNonLinked.Checked Then
            txtLinkedFileFolderTemplate.Enabled = True
        Else
            txtLinkedFileFolderTemplate.Enabled = False
        End If

        rbAlwaysInitialize.Checked = ApplicationSettings.AlwaysInitializeVariables
        ' Derived from rbAlwaysInitialize in the same way, so exactly one initialization mode is
        ' checked.
        rbInitializeWhenNecessary.Checked = Not rbAlwaysInitialize.Checked
        chkDetectDuringConversion.Checked = ApplicationSettings.DetectUnitializedVariables
        chkRespondToCS0165.Checked = ApplicationSettings.RespondToCS0165
        ' The initialization handlers are also guarded by LoadEventFired, so the panel's
        ' enablement and sample box are set directly here.
        flpInitializeWhenNecessary.Enabled = rbInitializeWhenNecessary.Checked
        LoadVariableInitializationCodeBox()

        chkFixCompilerErrors.Checked = ApplicationSettings.FixCompilerErrors
        chkUseOriginalConvertedLine.Checked = ApplicationSettings.UseOriginalConvertedLineIfError
        nudCompilerPasses.Value = ApplicationSettings.CompilerPasses
        ' The pass count can only be edited while compiler error fixing is on.
        flpCompilerPasses.Enabled = chkFixCompilerErrors.Checked

        lstEncoding.SelectedItem = ApplicationSettings.FileEncodingString
        chkDetectBom.Checked = ApplicationSettings.DetectBom
    End Sub

    ''' <summary>
    ''' Closing raises Closed, which saves the settings.
    ''' </summary>
    Private Sub btlClose_Click(sender As System.Object, e As System.EventArgs) Handles btlClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Not guarded by LoadEventFired. When LoadOptions sets Text and the selection changes, this
    ''' handler writes the same string straight back.
    ''' </summary>
    Private Sub cboAfterConverting_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboAfterConverting.SelectedIndexChanged
        Try
            ApplicationSettings.AfterConvertingActionString = cboAfterConverting.Text

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen line-ending conversion as its display string, as LoadOptions reads it.
    ''' </summary>
    Private Sub cboVbCrLf_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboVbCrLf.SelectedIndexChanged
        Try
            ApplicationSettings.VBCrLfConversionString = cboVbCrLf.Text

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the selected file error action string on each selection change.
    ''' </summary>
    Private Sub cboFileErrorAction_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboFileErrorAction.SelectedIndexChanged
        Try
            ApplicationSettings.FileErrorActionString = cboFileErrorAction.Text

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the minimum problem severity string; LoadOptions reads it back through the same
    ''' property.
    ''' </summary>
    Private Sub cboMinProblemSeverity_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMinProblemSeverity.SelectedIndexChanged
        Try
            ApplicationSettings.MinProblemSeverityString = cboMinProblemSeverity.Text

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the minimum note severity string in the same way.
    ''' </summary>
    Private Sub cboMinnoteSeverity_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMinNoteSeverity.SelectedIndexChanged
        Try
            ApplicationSettings.MinNoteSeverityString = cboMinNoteSeverity.Text

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the compile method string in the same way.
    ''' </summary>
    Private Sub cboCompileMethod_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCompileMethod.SelectedIndexChanged
        Try
            ApplicationSettings.CompileMethodString = cboCompileMethod.Text

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' SaveStringReplacements runs first, so anything it puts into ApplicationSettings is included
    ''' when SaveSettings persists them.
    ''' </summary>
    Private Sub frmOptions_Closed(sender As System.Object, e As System.EventArgs) Handles MyBase.Closed
        Try

            SaveStringReplacements()
            ApplicationSettings.SaveSettings()

        Catch ex As Exception

            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The early return skips the assignment LoadOptions makes.
    ''' </summary>
    Private Sub udNbrParallelProcesses_ValueChanged(sender As System.Object, e As System.EventArgs) Handles udNbrParallelProcesses.ValueChanged
        Try
            If Not LoadEventFired Then
                Return
            End If
            ' Convert.ToInt32 on a Decimal rounds to the nearest integer, with halves going to the
            ' even number (2.5 becomes 2); a control with no decimal places only yields whole
            ' numbers anyway.
            ApplicationSettings.NbrParallelProcesses = Convert.ToInt32(DirectCast(sender, NumericUpDown).Value)

        Catch ex As Exception
            ' Any failure is shown in a message box and is then passed to HandleException as well.
            MsgBox(ex.ToString)
            HandleException(ex)

        End Try
    End Sub

    Private Sub tvOptions_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvOptions.AfterSelect
        Try

            ' Matches on the node's display Text, not its Name, so renaming a node's text in the
            ' designer also requires changing its Case here.
            Select Case e.Node.Text
                Case "General"
                    ShowOptionsPanel(flpGeneral)

                Case "VB namespace"
                    ShowOptionsPanel(flpVbNamespace)

                Case "With statements"
                    ShowOptionsPanel(flpWith)

                Case "Indentation"
                    ShowOptionsPanel(splcCSharpIndentation)
                    ' The name "rbTabs" is only a key into Samples, used to choose which sample to
                    ' show; it is not read from the control's state.
                    FormatSampleCode("rbTabs", seIndentation, CodeSamples.Language.CSharp)
                Case "Braces and new lines"
                    ShowOptionsPanel(splcCSharpBraces)
                    FormatSampleCode("rbAlwaysUseBraces", seBraces, CodeSamples.Language.CSharp)
                Case "C# formatting"
                    ' Parent nodes have no page of their own. Selecting one jumps to its first
                    ' child, which raises AfterSelect again for that child before this call
                    ' returns.
                    tvOptions.SelectedNode = tvOptions.Nodes("nodCSharpFormatting").Nodes("nodIndentation")
                Case "Program navigation"
                    ShowOptionsPanel(flpProgramNavigation)

                Case "Conversion logic"
                    ' Redirects to the general child node in the same way as the C# formatting
                    ' parent.
                    tvOptions.SelectedNode = tvOptions.Nodes("nodConversionLogic").Nodes("nodGeneralConversionLogic")

                Case "Notes / Problems"
                    ShowOptionsPanel(flpNotesProblems)

                Case "Target folders"
                    ShowOptionsPanel(flpTargetFolder)

                Case "Linked files"
                    ShowOptionsPanel(flpLinkedFiles)

                Case "String substitution"
                    ShowOptionsPanel(flpStringSubstitution)
                    ' The substitution page is resized on every display, since its size may have
                    ' changed while it was hidden.
                    ResizeStringSubstitution()

                Case "Local variable initialization"
                    ShowOptionsPanel(flpVariableInitialization)

                Case "Advanced"
                    ' Redirects to the compiler error correction page in the same way.
                    tvOptions.SelectedNode = tvOptions.Nodes("nodAdvanced").Nodes("nodCompilerErrorCorrection")

                Case "Compiler error correction"
                    ShowOptionsPanel(flpCompilerErrorCorrection)

                Case "File encoding"
                    ShowOptionsPanel(flpEncoding)

                Case "Diagnostics"
                    ShowOptionsPanel(gbDiagnostics)

                Case Else
                    ' Reached for any node whose Text has no Case above.
                    MsgBox("Shouldn't get here!")
            End Select

            ' Runs after the panel is docked into pnlDetails, so group boxes are stretched to the
            ' widths they have now.
            ResizeGroupBoxes()

        Catch ex As Exception

            HandleException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Every panel the tree can show is hidden first, so only the chosen one is visible afterwards.
    ''' Each panel is moved into pnlDetails when first shown and stays there, docked to fill it.
    ''' </summary>
    Private Sub ShowOptionsPanel(pnl As Control)

        flpVbNamespace.Visible = False
        flpGeneral.Visible = False
        flpWith.Visible = False
        splcCSharpIndentation.Visible = False
        splcCSharpBraces.Visible = False
        flpProgramNavigation.Visible = False
        flpNotesProblems.Visible = False
        flpTargetFolder.Visible = False
        flpLinkedFiles.Visible = False
        flpStringSubstitution.Visible = False
        flpVariableInitialization.Visible = False
        flpCompilerErrorCorrection.Visible = False
        flpEncoding.Visible = False

        gbDiagnostics.Visible = False

        pnl.Parent = pnlDetails
        pnl.Visible = True
        pnl.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' Stretches the group boxes and the string substitution page to fit the new form size.
    ''' </summary>
    Private Sub frmOptions_Resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize
        ResizeGroupBoxes()
        ResizeStringSubstitution()
    End Sub

    ''' <summary>
    ''' Stretches each group box not docked Fill to its parent's width, less its Left offset and a
    ''' 5-pixel margin. For example, a parent of 600 and Left 12 give 583. The list covers group
    ''' boxes in hidden panels too.
    ''' </summary>
    Private Sub ResizeGroupBoxes()
        For Each grp As GroupBox In GetGroupBoxes(Me)
            If grp.Dock <> DockStyle.Fill Then
                grp.Width = grp.Parent.Width - grp.Left - 5
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first but does not descend into a GroupBox once found, so group
    ''' boxes nested inside another group box are not collected.
    ''' </summary>
    Private Function GetGroupBoxes(parent As Control) As List(Of GroupBox)
        Dim n As New List(Of GroupBox)
        For Each c As Control In parent.Controls
            If TypeOf c Is GroupBox Then
                n.Add(DirectCast(c, GroupBox))
            ElseIf c.HasChildren Then
                n.AddRange(GetGroupBoxes(c))
            End If
        Next
        Return n
    End Function

    Private Sub splcCSharpIndentation_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs) Handles splcCSharpIndentation.SplitterMoved
        Dim grps() As GroupBox = {grpIndentCharLength, grpIndentTheFollowing, grpGotoLabels}
        For Each g As GroupBox In grps

            ' The three indentation boxes follow the splitter, leaving 10 pixels of margin; a
            ' distance of 182 gives widths of 172.
            g.Width = splcCSharpIndentation.SplitterDistance - 10
        Next
    End Sub

    ''' <summary>
    ''' The braces page relies on the general resize, so its group boxes stretch to their new parent
    ''' width.
    ''' </summary>
    Private Sub splcCSharpBraces_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs) Handles splcCSharpBraces.SplitterMoved
        ResizeGroupBoxes()
    End Sub

    ''' <summary>
    ''' The control's Name is the key into Samples. A control with no sample of its own, such as
    ''' udNbrIndents, clears the editor.
    ''' </summary>
    Private Sub FormatIndentationCSharpCode(sender As System.Windows.Forms.Control)
        FormatSampleCode(sender.Name, seIndentation, CodeSamples.Language.CSharp)
    End Sub

    Private Sub FormatBracesCSharpCode(sender As System.Windows.Forms.Control)
        FormatSampleCode(sender.Name, seBraces, CodeSamples.Language.CSharp)
    End Sub

    ''' <summary>
    ''' Samples is loaded at the start of frmOptions_Load. A key with no sample leaves the editor
    ''' empty rather than showing stale code.
    ''' </summary>
    Private Sub FormatSampleCode(controlName As String, syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, language As CodeSamples.Language)
        If Not Samples.Controls.ContainsKey(controlName) Then
            syntaxEditor.Text = ""
            Return
        End If

        Dim s As String = Samples.CodeForControl(controlName, language)

        ' ClearFormatting is called before every FormatCSharpLines call in this form.
        ClearFormatting()

        ' Splitting on vbCrLf keeps lines joined by a bare line feed together in one element.
        syntaxEditor.Text = FormatCSharpLines(Split(s, vbCrLf))
    End Sub

    ''' <summary>
    ''' The stored length, the tab/space wording and the sample all change together. The sample is
    ''' looked up under the name "udNbrIndents".
    ''' </summary>
    Private Sub udNbrIndents_ValueChanged(sender As System.Object, e As System.EventArgs) Handles udNbrIndents.ValueChanged
        If LoadEventFired Then
            ApplicationSettings.IndentationLength = CInt(udNbrIndents.Value)
            SetTabOrSpaceWording()
            FormatIndentationCSharpCode(DirectCast(sender, Control))
        End If
    End Sub

    ''' <summary>
    ''' Picks singular or plural by the count and the word by the mode; for example, 1 with rbTabs
    ''' checked gives "tab", and 4 with spaces gives "spaces".
    ''' </summary>
    Private Sub SetTabOrSpaceWording()
        If rbTabs.Checked Then
            If udNbrIndents.Value = 1 Then
                lblTabSpace.Text = "tab"
            Else
                lblTabSpace.Text = "tabs"
            End If
        Else
            If udNbrIndents.Value = 1 Then
                lblTabSpace.Text = "space"
            Else
                lblTabSpace.Text = "spaces"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reformats the editor's current text in place, using the same steps as FormatSampleCode but
    ''' without loading a sample.
    ''' </summary>
    Private Sub FormatCodeInSyntaxEditor(se As ActiproSoftware.SyntaxEditor.SyntaxEditor)
        ClearFormatting()

        se.Text = FormatCSharpLines(Split(se.Text, vbCrLf))
    End Sub

    Private Sub splcOptions_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs) Handles splcOptions.SplitterMoved
        ResizeGroupBoxes()
    End Sub

    ''' <summary>
    ''' Cancelling the Opening event stops the sample code context menu from appearing.
    ''' </summary>
    Private Sub cmSampleCode_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs)
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Refreshes the indentation sample under this button's name; the click itself stores no
    ''' setting here.
    ''' </summary>
    Private Sub rbTabs_Click(sender As System.Object, e As System.EventArgs) Handles rbTabs.Click
        FormatIndentationCSharpCode(DirectCast(sender, Control))
    End Sub

    ''' <summary>
    ''' Refreshes the indentation sample under the name "rbSpaces".
    ''' </summary>
    Private Sub rbSpaces_Click(sender As System.Object, e As System.EventArgs) Handles rbSpaces.Click
        FormatIndentationCSharpCode(DirectCast(sender, Control))
    End Sub

    ''' <summary>
    ''' Refreshes the sample for the "do not indent labels" choice, keyed by this button's name.
    ''' </summary>
    Private Sub rbLabelsDontIndent_Click(sender As System.Object, e As System.EventArgs) Handles rbLabelsDontIndent.Click
        FormatIndentationCSharpCode(DirectCast(sender, Control))
    End Sub

    ''' <summary>
    ''' Refreshes the sample for the "indent labels normally" choice in the same way.
    ''' </summary>
    Private Sub rbLabelsIndentNormally_Click(sender As System.Object, e As System.EventArgs) Handles rbLabelsIndentNormally.Click
        FormatIndentationCSharpCode(DirectCast(sender, Control))
    End Sub
End Class
