' Fills the conversion-results form's lists, file tree and code panes from the project's database
' rows. Each loader clears its control, turns every DataRow into a ListViewItem or TreeNode whose
' Tag keeps the row, colours it by its worked flag, then writes the row count into the tab caption
' and drops the tab when there are no rows. Double-clicking a file node or list item passes the
' row's full file name and id to DisplayCode, which reads the VB file and its derived C# file into
' the two syntax editors. CodeFileLoaded and FileIdLoaded hold the current file, and
' ReloadCurrentCodeFiles and CSharpFileName depend on them. The ConfigureInitialView methods
' choose which buttons, menus and tabs show for the files, problems and notes starting views.
Imports System.IO

Imports ReportListView
Imports ActiproSoftware.SyntaxEditor

Partial Public Class frmProjectConversionResults
    Inherits Form

    ''' <summary>
    ''' Files view: every C#-side label, button and menu is hidden, then index 0 is handed to
    ''' ShowFile.
    ''' </summary>
    Private Sub ConfigureInitialViewFiles()
        lblCSharpCode.Visible = False
        lblCSharpCodeHorizontal.Visible = False
        btnOpenCSharpProject.Visible = False
        mnuOpenCSharpProject.Visible = False
        mnuOpenCSharpProjectInNotepad.Visible = False
        btnCodeLayout.Visible = False
        mnuCodeLayout.Visible = False
        mnuSeperatorRightCodeLayout.Visible = False
        ShowFile(0)
    End Sub

    ''' <summary>
    ''' Problems view: only the VB pane shows, the C# controls are hidden, and the notes and errors
    ''' tabs are taken out of tcBottom.
    ''' </summary>
    Private Sub ConfigureInitialViewProblems()
        Try
            ShowVBOnly()
            lblCSharpCode.Visible = False
            lblCSharpCodeHorizontal.Visible = False
            btnOpenCSharpProject.Visible = False
            mnuOpenCSharpProject.Visible = False
            mnuOpenCSharpProjectInNotepad.Visible = False
            btnCodeLayout.Visible = False
            mnuCodeLayout.Visible = False
            mnuSeperatorRightCodeLayout.Visible = False
            ' Guard so ShowProblem(0) is never called on an empty list.
            If lvProblems.Items.Count > 0 Then
                ShowProblem(0)
            End If
            If tcBottom.TabPages.Contains(tpNotes) Then
                tcBottom.TabPages.Remove(tpNotes)
            End If
            If tcBottom.TabPages.Contains(tpErrors) Then
                tcBottom.TabPages.Remove(tpErrors)
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Notes view, used once C# output exists: the C# controls are shown, the recheck commands
    ''' hidden, the convert commands relabelled, and notes and errors are loaded before anything is
    ''' selected.
    ''' </summary>
    Public Sub ConfigureInitialViewNotes()
        Try
            InitView = InitialView.Notes
            lblCSharpCode.Visible = True
            lblCSharpCodeHorizontal.Visible = True
            btnOpenCSharpProject.Visible = True
            mnuOpenCSharpProject.Visible = True
            mnuOpenCSharpProjectInNotepad.Visible = True
            btnCodeLayout.Visible = True
            mnuCodeLayout.Visible = True
            mnuSeperatorRightCodeLayout.Visible = True
            btnCheckProject.Visible = False
            mnuRecheckProject.Visible = False
            btnConvert.Text = "Convert to C# Again"
            mnuConvert.Text = "Convert Project to C# Again"
            LoadNotes()
            LoadErrors()

            ' The first note wins, else the first error, else the first problem; when all three
            ' lists are empty nothing is shown. lvProblems is not reloaded here, so it keeps
            ' whatever an earlier LoadProblems put in it.
            If lvNotes.Items.Count > 0 Then
                ShowNote(0)
            ElseIf lvErrors.Items.Count > 0 Then
                ShowError(0)
            ElseIf lvProblems.Items.Count > 0 Then
                ShowProblem(0)
            End If

            Call ConfigureCodeLayout()


        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the notes columns by position: 0 id, 1 code, 2 description, 3 file, 4 VB line, 5 line
    ''' text, 6 C# line, 7 full description, 8 worked text, 11 worked flag. Columns 1 to 8 are
    ''' converted without a DBNull check, so they must hold values; there is no Try here, so a
    ''' failure goes to the caller's handler.
    ''' </summary>
    Public Sub LoadNotes()
        Dim DR As DataRow
        Dim rowNotes As DataRowCollection
        Dim rownum As Integer
        Dim id As Integer
        Dim code As String
        Dim description As String
        Dim file As String
        Dim vbLineNumber As Integer
        Dim lineText As String
        Dim csLineNumber As Integer
        Dim completeDescription As String
        Dim workedText As String
        Dim worked As Boolean

        rowNotes = ModDatabase.GetNotesData(ProjectId)
        ' The Nothing check comes before Clear, so a missing result leaves the previous items and
        ' tab caption in place.
        If rowNotes Is Nothing Then Return
        lvNotes.Items.Clear()
        rownum = 0
        For Each DR In rowNotes
            id = CInt(DR(0))
            code = CStr(DR(1))
            description = CStr(DR(2))
            file = CStr(DR(3))
            vbLineNumber = CInt(DR(4))
            lineText = CStr(DR(5))
            csLineNumber = CInt(DR(6))
            completeDescription = CStr(DR(7))
            workedText = CStr(DR(8))
            ' A null worked flag counts as not worked.
            worked = IIf(IsDBNull(DR(11)), False, DR(11))

            Dim Item As New ListViewItem(code)
            ' The whole DataRow rides on the item, so later handlers can read any column without
            ' another query.
            Item.Tag = DR
            Item.SubItems.Add(description)
            Item.SubItems.Add(file)
            ' A line number of 0 means none and shows as blank; a number such as 42 is shown as
            ' is. The C# line column comes before the VB line column.
            Item.SubItems.Add(IIf(csLineNumber = 0, "", csLineNumber))
            Item.SubItems.Add(IIf(vbLineNumber = 0, "", vbLineNumber))
            ' The note's code text is used as the severity, so it must be one of the words
            ' ImageIndexForSeverity knows.
            Item.ImageIndex = ImageIndexForSeverity(code)
            If worked Then
                DisplayItemAsWorked(Item)
            Else
                DisplayItemAsUnworked(Item)
            End If
            lvNotes.Items.Add(Item)
            ' After the loop rownum equals rowNotes.Count and feeds the tab caption.
            rownum += 1
        Next
        lvNotes.BackColor = Color.White
        lvNotes.EnableColumnSorting()
        tpNotes.Text = "Conversion Notes (" & rownum & ")"
        ' An empty result removes the tab; a non-empty one puts it back if an earlier empty load
        ' removed it, and selects the first item.
        If rowNotes.Count = 0 Then
            tcBottom.TabPages.Remove(tpNotes)
        Else
            If Not tcBottom.TabPages.Contains(tpNotes) Then
                tcBottom.TabPages.Add(tpNotes)
            End If
            lvNotes.Items(0).Selected = True
        End If
        ' Text columns are sized to their content, and the line-number columns to their headers.
        chNoteSeverity.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        chNoteDescription.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        chNoteFile.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        chNoteVbLine.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        chNoteCsLine.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub

    ''' <summary>
    ''' Reads problems by column name. LineText, CompleteDescription and Worked tolerate DBNull; Id,
    ''' Severity, Description, File and Line do not. Here Clear runs before the fetch, so a Nothing
    ''' result leaves the list empty, and any exception goes to HandleException with the list only
    ''' partly filled.
    ''' </summary>
    Public Sub LoadProblems()
        Dim row As DataRow
        Dim rows As DataRowCollection

        Try
            lvProblems.Items.Clear()
            rows = ModDatabase.GetProblemData(ProjectId)
            If rows Is Nothing Then Return
            For Each row In rows
                Dim id As Integer = CInt(row("Id"))
                Dim severity As String = CStr(row("Severity"))
                Dim description As String = CStr(row("Description"))
                Dim vbFile As String = CStr(row("File"))
                Dim vbLine As Integer = CInt(row("Line"))
                Dim lineText As String = IIf(IsDBNull(row.Item("LineText")), "", row.Item("LineText"))
                Dim completeDescription As String = IIf(IsDBNull(row.Item("CompleteDescription")), "", row.Item("CompleteDescription"))
                Dim worked As Boolean = IIf(IsDBNull(row.Item("Worked")), False, row.Item("Worked"))
                Dim Item As New ListViewItem(severity)
                Item.Tag = row
                Item.SubItems.Add(description)
                Item.SubItems.Add(vbFile)
                ' Problems carry only a VB line; 0 shows as blank.
                Item.SubItems.Add(IIf(vbLine = 0, "", vbLine))
                Item.ImageIndex = ImageIndexForSeverity(severity)
                If worked Then
                    DisplayItemAsWorked(Item)
                Else
                    DisplayItemAsUnworked(Item)
                End If
                lvProblems.Items.Add(Item)
            Next
            lvProblems.BackColor = Color.White
            lvProblems.EnableColumnSorting()
            tpProblems.Text = "Potential Problems (" & rows.Count & ")"
            If rows.Count = 0 Then
                tcBottom.TabPages.Remove(tpProblems)
            Else
                If Not tcBottom.TabPages.Contains(tpProblems) Then
                    tcBottom.TabPages.Add(tpProblems)
                End If
                lvProblems.Items(0).Selected = True
            End If

            chProblemDescription.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            chProblemFile.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            chProblemVbLine.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The severity is upper-cased first, so "High" and "high" both match. HIGH and CRITICAL share
    ''' image 5. For any other text ShouldntGetHere is called, and if it returns the function ends
    ''' without a Return and yields 0.
    ''' </summary>
    Private Function ImageIndexForSeverity(ByVal severity As String) As Integer
        Select Case severity.ToUpper
            Case "MEDIUM"
                Return 6
            Case "LOW"
                Return 7
            Case "HIGH"
                Return 5
            Case "CRITICAL"
                Return 5
            Case Else
                ShouldntGetHere()
        End Select
    End Function

    ''' <summary>
    ''' Reads errors by position. Columns 3, 4, 6, 8, 9 and 11 become "" or False when null; columns
    ''' 1, 2, 5 and 7 must hold values. The severity column fills the first list column, while the
    ''' image is fixed further down.
    ''' </summary>
    Private Sub LoadErrors()
        Dim DR As DataRow
        Dim rows As DataRowCollection
        Dim id As Integer
        Dim code As String
        Dim severity As String
        Dim description As String
        Dim errorFileName As String
        Dim lineNumber As String
        Dim vbLineNumber As Integer
        Dim csLineNumber As Integer
        Dim lineText As String
        Dim completeDescription As String
        Dim worked As Boolean

        lvErrors.Items.Clear()
        rows = ModDatabase.GetErrorsData(ProjectId)
        If rows Is Nothing Then Return
        For Each DR In rows
            id = CInt(DR(0))
            code = CStr(DR(1))
            severity = CStr(DR(2))
            errorFileName = IIf(IsDBNull(DR(3)), "", DR(3))
            ' Like "CS\*" matches names starting with the three characters CS\, and Mid from
            ' position 4 drops them, so "CS\Form1.cs" becomes "Form1.cs".
            If errorFileName Like "CS\*" Then
                errorFileName = Mid(errorFileName, 4)
            End If
            ' The target directory prefix is then stripped, so the list shows paths relative to
            ' the C# output.
            errorFileName = SimpleTargetFileName(errorFileName)
            description = IIf(IsDBNull(DR(4)), "", DR(4))
            vbLineNumber = CInt(DR(5))
            lineNumber = IIf(IsDBNull(DR(6)), "", DR(6))
            csLineNumber = CInt(DR(7))
            lineText = IIf(IsDBNull(DR(8)), "", DR(8))
            completeDescription = IIf(IsDBNull(DR(9)), "", DR(9))
            worked = IIf(IsDBNull(DR(11)), False, DR(11))

            Dim Item As New ListViewItem(severity)
            Item.Tag = DR
            Item.SubItems.Add(description)
            Item.SubItems.Add(errorFileName)
            Item.SubItems.Add(IIf(csLineNumber = 0, "", csLineNumber))
            Item.SubItems.Add(IIf(vbLineNumber = 0, "", vbLineNumber))
            ' Every error gets the "High" image, index 5, whatever its severity text.
            Item.ImageIndex = ImageIndexForSeverity("High")
            If worked Then
                DisplayItemAsWorked(Item)
            Else
                DisplayItemAsUnworked(Item)
            End If
            lvErrors.Items.Add(Item)
        Next
        lvErrors.BackColor = Color.White
        lvErrors.EnableColumnSorting()
        ' The caption counts rows from the query, which matches the items added because each row
        ' adds one item.
        tpErrors.Text = "C# Compiler Errors (" & rows.Count & ")"
        If rows.Count = 0 Then
            tcBottom.TabPages.Remove(tpErrors)
        Else
            If Not tcBottom.TabPages.Contains(tpErrors) Then
                tcBottom.TabPages.Add(tpErrors)
            End If
            lvErrors.Items(0).Selected = True
        End If
        chErrorCode.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        chErrorFileName.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        chErrorVbLine.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        chErrorCsLine.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub

    ''' <summary>
    ''' Strips TargetDirectory from the front of the name, ignoring case. With TargetDirectory
    ''' "C:\Out\", the name "c:\out\src\A.cs" gives "src\A.cs", because Mid starts just past the
    ''' prefix; a name outside the directory is returned unchanged.
    ''' </summary>
    Private Function SimpleTargetFileName(ByVal fileName As String) As String
        If fileName.StartsWith(TargetDirectory, StringComparison.OrdinalIgnoreCase) Then
            Return Mid(fileName, TargetDirectory.Length + 1)
        Else
            Return fileName
        End If
    End Function


    ''' <summary>
    ''' Rebuilds the file tree under a single project root node, with one child node per file row,
    ''' placed through AddFileNode.
    ''' </summary>
    Public Sub LoadFiles()
        Dim DR As DataRow
        Dim DRC As DataRowCollection
        Dim projectImageIndex As Integer
        Dim projectNode As TreeNode
        Dim vbfileCount As Integer
        Dim rowid As Integer
        Dim fileType As String
        Dim vbFileName As String
        Dim fileSize As Integer
        Dim authorLoc As Integer
        Dim totalLines As Integer
        Dim worked As Double
        Dim errorCount As Integer
        Dim warningCount As Integer
        Dim questionCount As Integer

        Try
            tvProjectFiles.Nodes.Clear()
            DRC = ModDatabase.GetFileData(ProjectId)
            If DRC Is Nothing Then Return
            ' The root node shows the project file's icon, or image 0 when that file does not
            ' exist.
            projectImageIndex = ImageIndexForFile(FileName)
            ' Returning here leaves the tree cleared and empty.
            If FileNameWithoutDirectory Is Nothing Then Return
            ' The last 7 characters are dropped from the project name, so "MyApp.vbproj" becomes
            ' "MyApp"; Strings.Left throws for names shorter than 7 characters, and the Try hands
            ' that to HandleException.
            projectNode = New TreeNode("Project " & Strings.Left(FileNameWithoutDirectory, FileNameWithoutDirectory.Length - 7) & " (" & DRC.Count & " files)", projectImageIndex, projectImageIndex)
            tvProjectFiles.Nodes.Add(projectNode)
            vbfileCount = 0
            For Each DR In DRC
                rowid = GetInteger(DR, 0)
                vbFileName = GetString(DR, 1)
                fileType = GetString(DR, 2)
                fileSize = GetInteger(DR, 3)
                authorLoc = GetInteger(DR, 4)
                totalLines = GetInteger(DR, 5)
                worked = GetDouble(DR, 6)
                errorCount = GetInteger(DR, 7)
                warningCount = GetInteger(DR, 8)
                questionCount = GetInteger(DR, 9)
                AddFileNode(projectNode, DR)
                ' The VB Files tab takes its icon from the first file row's extension.
                If vbfileCount = 0 Then
                    tpVbFiles.ImageIndex = ImageIndexForFile(vbFileName)
                End If
                vbfileCount += 1
            Next
            tpVbFiles.Text = "VB Files (" & vbfileCount & ")"
            projectNode.Expand()
            lvFiles.EnableColumnSorting()
        Catch ex As Exception
            Call HandleException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Caches one image per upper-cased extension in _extensionImageIndexes. The first existing
    ''' file with a new extension supplies its icon via GetIcon, the icon is appended to
    ''' ilProjectTree, and its position is stored, so later files with that extension reuse it. A
    ''' missing file or a Nothing icon gives 0.
    ''' </summary>
    Private Function ImageIndexForFile(ByVal fileName As String) As Integer
        Dim splat() As String
        Dim extension As String
        Dim ico As Icon

        If Not File.Exists(fileName) Then Return 0

        ' The extension is the text after the last dot: "C:\src\Form1.vb" gives "VB".
        splat = Split(fileName, ".")
        extension = splat(UBound(splat))
        If Not _extensionImageIndexes.ContainsKey(extension.ToUpper) Then
            ico = GetIcon(fileName)
            If ico Is Nothing Then Return 0
            ilProjectTree.Images.Add(ico)
            Dim index As Integer = ilProjectTree.Images.Count - 1
            _extensionImageIndexes.Add(extension.ToUpper, index)
        End If

        Return _extensionImageIndexes(extension.ToUpper)
    End Function

    ''' <summary>
    ''' Places a file row in the tree under folder nodes that mirror its path below the project
    ''' directory. With project directory "C:\P" and file "C:\P\Forms\Main.vb", Mid from 4+2 gives
    ''' "Forms\Main.vb"; a folder node "Forms" is made once, and "Main.vb" is added beneath it with
    ''' the row as its Tag.
    ''' </summary>
    Private Sub AddFileNode(ByVal node As TreeNode, ByVal row As DataRow)
        Dim projectPath As String
        Dim vbFileName As String
        Dim adjustedFileName As String
        Dim splat() As String
        Dim fileViewNode As TreeNode
        Dim imageIndex As Integer

        Try
            projectPath = Path.GetDirectoryName(FileName)
            vbFileName = row(1) 'vbfullfilename
            adjustedFileName = row(1) 'vbfullfilename
            imageIndex = ImageIndexForFile(vbFileName)
            ' The prefix test upper-cases both sides, so it ignores case; the length check keeps
            ' Mid from starting past the end.
            If projectPath.Length < vbFileName.Length AndAlso Strings.Left(vbFileName.ToUpper, projectPath.Length) = projectPath.ToUpper Then
                adjustedFileName = Mid(adjustedFileName, projectPath.Length + 2)
                splat = Split(adjustedFileName, "\")
                Dim fileNode As TreeNode = node

                'this loop adds nodes for directories having other files
                For index = 0 To splat.Length() - 2
                    ' Folder nodes use their text as Name, so ContainsKey and Nodes(key) find them
                    ' again when a later file lives in the same folder. Image 1 is the collapsed
                    ' folder picture.
                    If Not fileNode.Nodes.ContainsKey(splat(index)) Then
                        fileViewNode = New TreeNode(splat(index), 1, 1)
                        fileViewNode.Tag = Nothing
                        fileViewNode.Name = fileViewNode.Text
                        fileNode.Nodes.Add(fileViewNode)
                    End If
                    fileNode = fileNode.Nodes(splat(index))
                Next

                'this adds a node for the file
                fileViewNode = New TreeNode(splat(splat.Length - 1), imageIndex, imageIndex)
                fileViewNode.Name = fileViewNode.Text
                fileViewNode.Tag = row
                fileNode.Nodes.Add(fileViewNode)
            Else
                'this is for files directly in the root project directory
                splat = Split(adjustedFileName, "\")
                fileViewNode = New TreeNode(splat(splat.Length - 1), imageIndex, imageIndex)
                fileViewNode.Name = fileViewNode.Text
                fileViewNode.Tag = row
                node.Nodes.Add(fileViewNode)
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Folder nodes switch from image 1 to 0 as they open, and BeforeCollapse switches them back.
    ''' </summary>
    Private Sub tvProjectFiles_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvProjectFiles.BeforeExpand
        Try
            If e.Node.ImageIndex = 1 Then
                e.Node.ImageIndex = 0
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub tvProjectFiles_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvProjectFiles.BeforeCollapse
        Try
            If e.Node.ImageIndex = 0 Then
                e.Node.ImageIndex = 1
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splcCode.SplitterMoved
        Try
            ' Keeps the C# caption 5 pixels to the right of the splitter so it sits over the C#
            ' pane.
            lblCSharpCode.Left = splcCode.SplitterDistance + 5
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub tvProjectFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvProjectFiles.DoubleClick
        Dim node As TreeNode
        Dim DR As DataRow

        Try
            node = tvProjectFiles.SelectedNode
            If node Is Nothing Then Return
            ' The project root node and folder nodes have no Tag, so double-clicking them loads no file.
            If node.Tag Is Nothing Then Return
            DR = node.Tag
            ' Tag columns 0 and 1 hold the file id and the full VB file name.
            Call DisplayCode(CStr(DR(1)), CInt(DR(0))) 'vbfullfilename, VbFile.Id
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forces the current file to be re-read from disk. CodeFileLoaded and FileIdLoaded are cleared
    ''' first, because otherwise DisplayCode's same-file check would return without loading. The
    ''' file's cross reference is removed so DisplayCode builds a new one.
    ''' </summary>
    Public Sub ReloadCurrentCodeFiles()
        Dim prevCodeFileLoaded As String
        Dim prevFileIdLoaded As Integer

        Try
            prevCodeFileLoaded = CodeFileLoaded
            If prevCodeFileLoaded Is Nothing Then Return
            prevFileIdLoaded = FileIdLoaded
            If prevCodeFileLoaded.Trim.Length > 0 AndAlso prevFileIdLoaded <> 0 Then
                CodeFileLoaded = ""
                FileIdLoaded = 0
                Dim prevCrossReference As Object = Nothing
                If LineCrossReference.ContainsKey(prevFileIdLoaded) Then
                    prevCrossReference = LineCrossReference(prevFileIdLoaded)
                    LineCrossReference.Remove(prevFileIdLoaded)
                End If
                DisplayCode(prevCodeFileLoaded, prevFileIdLoaded)
                ' If DisplayCode left CodeFileLoaded empty, nothing was loaded (for example the
                ' user answered No to the unsaved-changes prompt), so the earlier file, id and
                ' cross reference are put back.
                If CodeFileLoaded = "" Then
                    CodeFileLoaded = prevCodeFileLoaded
                    FileIdLoaded = prevFileIdLoaded
                    If prevCrossReference IsNot Nothing Then LineCrossReference(prevFileIdLoaded) = prevCrossReference
                End If
            End If
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub DisplayCode(ByVal vbFileName As String, ByVal fileId As Integer)
        ' The prompt comes first; answering No leaves panes and state untouched.
        If (HasUnsavedVBChanges() OrElse HasUnsavedCSharpChanges()) AndAlso
            MsgBox("There are unsaved file changes you will lose if you continue.  Are you sure you want to proceed?", MsgBoxStyle.YesNo,
            "Unsaved File Changes") = MsgBoxResult.No Then Exit Sub
        ' InDisplayCode is True for the whole load and is reset on both exits that follow.
        InDisplayCode = True
        If vbFileName <> "" Then
            ' The same file, compared case-insensitively, is not reloaded; ReloadCurrentCodeFiles
            ' clears CodeFileLoaded to get past this.
            If CodeFileLoaded IsNot Nothing AndAlso CodeFileLoaded.ToUpper = vbFileName.ToUpper Then
                InDisplayCode = False
                Exit Sub
            End If
            FileIdLoaded = fileId
            ' The selecting flags stay True while the editors' text is replaced and are cleared at
            ' the end; the highlight lists are reset for each editor.
            csSelecting = True
            vbSelecting = True
            HighlightedLines(seVb) = New List(Of DocumentLine)
            HighlightedLines(seCSharp) = New List(Of DocumentLine)

            Try
                ' CodeFileLoaded is set before reading, both because CSharpFileName derives from
                ' it and so that a failed read still leaves it set, with the pane showing "Error
                ' Reading" and the name.
                CodeFileLoaded = vbFileName
                seVb.Text = ReadCodeFile(vbFileName)
                seVb.Document.Outlining.RootNode.ExpandDescendants()
            Catch ex As Exception
                seVb.Text = "Error Reading " & vbFileName
                Call HandleException(ex)
            End Try

            Dim csFileName As String = ""
            ' The C# file is read in its own Try, so a missing C# file does not undo the VB pane.
            Try
                csFileName = CSharpFileName()
                seCSharp.Text = ReadCodeFile(csFileName)
                seCSharp.Document.Outlining.RootNode.ExpandDescendants()
            Catch ex As Exception
                seCSharp.Text = "Error Reading " & csFileName
                Call HandleException(ex)
            End Try
            Call ConfigureCodeLayout()
            ' A cross reference is made once per file id and kept for later loads of that file.
            If Not LineCrossReference.ContainsKey(fileId) Then
                LineCrossReference.Add(fileId, New FileLineCrossReference(fileId))
            End If
            ' A fresh load holds no edits, so both save buttons start disabled.
            btnSave.Enabled = False
            btnSaveCS.Enabled = False

            EnableUndoRedo()
            EnableCSUndoRedo()
            csSelecting = False
            vbSelecting = False

            InDisplayCode = False
        End If
    End Sub

    Private Function CSharpFileName() As String
        Dim splat() As String
        ' The target name comes from the loaded VB file and the project's directory. A result
        ' starting with "..\" is kept as given; any other result is placed under TargetDirectory.
        Dim csFileName As String = ModCommon.TargetCSharpFileName(CodeFileLoaded, Path.GetDirectoryName(FileName))
        If csFileName Like "..\*" Then
            'do nothing
        Else
            csFileName = TargetDirectory & csFileName
        End If
        ' A trailing backslash is trimmed, so "Out\Forms\" becomes "Out\Forms".
        If csFileName Like "*\" Then csFileName = Strings.Left(csFileName, csFileName.Length - 1)

        If Not File.Exists(csFileName) Then
            ' This block assumes that if the file was not found then it is a code not in the source file but rather from a vb file in the project
            '  This indicates the need to compare file info to make best match.
            'This assumption is broken if there are two files in the project with the same name but different directories - any project using
            ' POCs will fit that model as the poc could have the same name as the code file - rare but it happens.
            '  Therefore we also need to handle csFileName as given from ModCommon.TargetCSharpFileName
            Dim shortCsName As String
            ' Fallback: only the last segment is kept under TargetDirectory, so
            ' "Out\Forms\Main.cs" is tried as TargetDirectory plus "Main.cs". The result is
            ' returned even if that file is also missing, and ReadCodeFile then fails in
            ' DisplayCode.
            splat = Split(csFileName, "\")
            shortCsName = splat(UBound(splat))
            csFileName = TargetDirectory & shortCsName
        End If

        Return csFileName
    End Function

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub lvFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.DoubleClick
        Call ShowFileInCodePanes()
    End Sub

    Private Sub ShowFileInCodePanes()
        Dim item As ListViewItem
        Dim DR As DataRow

        ' List rows use the same layout as tree rows, with column 0 the id and column 1 the full
        ' VB name; with no selection nothing loads.
        item = lvFiles.SelectedItem
        If item Is Nothing Then Return
        DR = item.Tag
        Call DisplayCode(CStr(DR(1)), CInt(DR(0))) 'vbfullfilename, VbFile.Id
    End Sub

End Class
