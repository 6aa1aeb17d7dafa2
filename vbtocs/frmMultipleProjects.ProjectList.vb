' Keeps the project list of a project-group window in step with the database. Rows for the group's
' projects become list items whose Tag holds the project id. The add, remove and clear actions
' write to the database first, then reload or trim the list. LoadProjectGroup clears and refills
' the list, and each add path ends with it and CountProjects. UpdateProject and
' RefreshListViewItemFromDatabase patch one row in place by id, writing the same subitem columns
' that CreateProjectListViewItem fills. Status text picks the row icon through SetProjectColor,
' which throws on any status it does not know.
Option Strict Off
Option Explicit On

Imports System.IO

Imports vbtocs.ModConvertCommon
Imports vbtocs.ModOleDb
Imports vbtocs.DataModel.KeyValueDB
Imports vbtocs.ModCommon
Imports vbtocs.ModVb2Cs
Imports vbtocs.ModDatabase
Imports vbtocs.ModDatabaseCommon
Imports vbtocs.ModProcessCommon
Imports vbtocs.ModVB6
Imports vbtocs.ModVisualBasicCommon
Imports vbtocs.ModConvertAddHandles
Imports vbtocs.ModConvertTypeChars
Imports vbtocs.Utilities

Partial Public Class frmMultipleProjects
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Runs the parameterless constructor first, so the form is built before LoadId sets the title
	''' and fills the list.
	''' </summary>
	Public Sub New(ByVal projectGroupId As Integer)
		Me.New()
		LoadId(projectGroupId)
	End Sub

	''' <summary>
	''' The id is stored before loading because the add and remove actions later read ProjectGroupId
	''' rather than a parameter.
	''' </summary>
	Private Sub LoadId(ByVal id As Integer)
		ProjectGroupId = id
		m_Name = GetProjectGroupName(id)
		SetTitle()
		LoadProjectGroup(id)
	End Sub

	Private Sub SetTitle()
		Text = m_Name
	End Sub

	Public Property ProjectGroupId As Integer
		Get
			Return m_ProjectGroupId
		End Get
		Set(ByVal value As Integer)
			m_ProjectGroupId = value
		End Set
	End Property

	''' <summary>
	''' Finds the row by id and returns quietly if it isn't shown, for example when a filter hid it.
	''' Column positions match CreateProjectListViewItem: 3 VB lines, 4 C# lines, 5 problems, 6
	''' notes, 7 lines in error, 8 percent and 12 elapsed time. The status must be text that
	''' SetProjectColor knows.
	''' </summary>
	Public Sub UpdateProject(ByVal id As Integer, ByVal status As String,
	 ByVal vbLines As Integer, ByVal csLines As Integer, ByVal problems As Integer,
	 ByVal notes As Integer, ByVal linesInError As Integer, ByVal pctAccurate As Double,
	 ByVal elapsedTime As Double)
		Dim i As ListViewItem

		Try

			i = ListViewItemForProjectId(id)
			If i Is Nothing Then Exit Sub

			lvProjects.BeginUpdate()
			i.Text = status
			i.SubItems(3).Text = CStr(vbLines)
			i.SubItems(4).Text = CStr(csLines)
			i.SubItems(5).Text = CStr(problems)
			i.SubItems(6).Text = CStr(notes)
			i.SubItems(7).Text = CStr(linesInError)
			i.SubItems(8).Text = FormatPercent(pctAccurate)
			i.SubItems(12).Text = FormatElapsedTime(elapsedTime)
			SetProjectColor(i)
			i.EnsureVisible()
			lvProjects.EndUpdate()
			lvProjects.Refresh()

		Catch ex As Exception
			HandleException(ex)

		End Try

	End Sub

	''' <summary>
	''' Zero becomes an empty cell so projects never timed show nothing; anything else gets two
	''' decimals, e.g. 3.456 gives 3.46.
	''' </summary>
	Private Function FormatElapsedTime(ByVal elapsedTime As Double) As String

		If elapsedTime = 0 Then
			FormatElapsedTime = ""
		Else
			FormatElapsedTime = FormatNumber(elapsedTime, 2)
		End If

	End Function

	''' <summary>
	''' Re-reads the Project row by the item's Tag id and overwrites the same columns as
	''' UpdateProject. The status id is turned back into its description so SetProjectColor can map
	''' it.
	''' </summary>
	Private Sub RefreshListViewItemFromDatabase(ByVal l As ListViewItem)
		Dim ht As Hashtable

		If l Is Nothing Then Exit Sub
		Try
			ht = GetRow("Project", CInt(l.Tag))

			l.Text = ProjectStatusDescription(CInt(ht.Item("ProjectStatusId")))
			l.SubItems(3).Text = CStr(ht.Item("VBLinesOfCode"))
			l.SubItems(4).Text = CStr(ht.Item("CSLinesOfCode"))
			l.SubItems(5).Text = CStr(ht.Item("Problems"))
			l.SubItems(6).Text = CStr(ht.Item("Notes"))
			l.SubItems(7).Text = CStr(ht.Item("CSLinesInError"))
			l.SubItems(8).Text = FormatPercent(ht.Item("PctAccurate"))
			l.SubItems(12).Text = FormatElapsedTime(CDbl(ht.Item("ElapsedTime")))
			SetProjectColor(l)

		Catch ex As Exception
			HandleException(ex)

		End Try

	End Sub

	''' <summary>
	''' Linear scan of the displayed items; the first match wins, and Nothing means the project
	''' isn't in the list.
	''' </summary>
	Private Function ListViewItemForProjectId(ByVal projectId As Integer) As ListViewItem

		For Each l As ListViewItem In lvProjects.Items
			If CInt(l.Tag) = projectId Then Return l
		Next

		Return Nothing

	End Function

	''' <summary>
	''' The status filter takes precedence: when both filters are active only the status is checked.
	''' Status is matched against the item text, and version against subitem 2.
	''' </summary>
	Private Function PassesFilters(ByVal l As ListViewItem) As Boolean
		If Not ConversionStatusFilterActive AndAlso Not VSVersionFilterActive Then
			Return True
		ElseIf ConversionStatusFilterActive Then
			If ConversionStatusValues.Contains(l.Text) Then
				Return True
			Else
				Return False
			End If
		ElseIf VSVersionFilterActive Then
			If VSVersionValues.Contains(l.SubItems(2).Text) Then
				Return True
			Else
				Return False
			End If
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Rows that fail to build or fail the filters still count toward n. Every 100 rows the status
	''' bar is updated and DoEvents lets the window repaint during long loads. Entries already in
	''' ListViewItems are kept, not replaced.
	''' </summary>
	Private Sub LoadProjectGroup(ByVal groupId As Integer)
		Dim lvi As ListViewItem
		Dim n As Integer
		Dim i As DataRowCollection

		Try
			MouseBusy()
			lvProjects.BeginUpdate()
			lvProjects.Items.Clear()
			n = 0
			' Sorting is off while items are added and turned back on after EndUpdate.
			lvProjects.DontSort()
			i = LoadProjectsInProjectGroup(groupId, 0)
			For Each r As DataRow In i
				lvi = CreateProjectListViewItem(r)
				If Not lvi Is Nothing AndAlso PassesFilters(lvi) Then
					lvProjects.Items.Add(lvi)
					If Not ListViewItems.ContainsKey(CInt(lvi.Tag)) Then
						ListViewItems.Add(CInt(lvi.Tag), lvi)
					End If
				End If
				n = n + 1
				If n Mod 100 = 0 Then
					sbpNbrProjects.Text = "Loading Projects: " & n
					Application.DoEvents()
				End If
			Next
			lvProjects.EndUpdate()
			lvProjects.EnableColumnSorting()
			lvProjects.SetColors()
			CountProjects()

			' With no rows there is no content to measure, so the status and file-name columns
			' fall back to header width.
			If lvProjects.Items.Count = 0 Then
				chStatus.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
				chFileName.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			Else
				chStatus.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
				chFileName.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
			End If
			chVersion.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			chLines.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			chCsLines.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			chCsLinesInError.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			chProblems.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			chNotes.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			chPctAccurate.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
			MouseNormal()

		Catch ex As Exception
			HandleException(ex)
			MouseNormal()

		End Try

	End Sub

	''' <summary>
	''' Builds subitems in a fixed order: text is the row's column 1 status, then file name,
	''' version, five integer counts, percent, column 9, two blanks at 10 and 11, elapsed time at 12
	''' and column 12 at 13. Tag gets column 0. Any failure, such as a DBNull count, is reported and
	''' Nothing is returned, which LoadProjectGroup skips.
	''' </summary>
	Private Function CreateProjectListViewItem(ByVal row As DataRow) As ListViewItem
		Dim l As ListViewItem

		Try
			l = New ListViewItem(CStr(row.Item(1)))
			l.SubItems.Add(CStr(row.Item(2)))
			' A one-character value is treated as a numeric version code and converted to its
			' name; longer values are shown as stored and null shows blank.
			If IsDBNull(row.Item(VBCOMPILE_COLINDEX)) Then
				l.SubItems.Add("")
			ElseIf CStr(row.Item(VBCOMPILE_COLINDEX)).Length = 1 Then
				l.SubItems.Add(VisualStudioVersionToString(CInt(row.Item(VBCOMPILE_COLINDEX))))
			Else
				l.SubItems.Add(row.Item(VBCOMPILE_COLINDEX))
			End If
			l.SubItems.Add(CStr(CInt(row.Item(3))))
			l.SubItems.Add(CStr(CInt(row.Item(4))))
			l.SubItems.Add(CStr(CInt(row.Item(5))))
			l.SubItems.Add(CStr(CInt(row.Item(6))))
			l.SubItems.Add(CStr(CInt(row.Item(7))))
			' A non-numeric percentage is shown as stored instead of being formatted.
			If IsNumeric(row.Item(8)) Then
				l.SubItems.Add(FormatPercent(CDbl(row.Item(8))))
			Else
				l.SubItems.Add(row.Item(8))
			End If
			l.SubItems.Add(CStr(row.Item(9)))
			l.SubItems.Add("")
			l.SubItems.Add("")
			l.SubItems.Add(FormatElapsedTime(CDbl(row.Item(CSHARPCOMPILE_COLINDEX))))
			If IsDBNull(row.Item(12)) Then
				l.SubItems.Add("")
			Else
				l.SubItems.Add(row.Item(12))
			End If
			l.Tag = CInt(row.Item(0)) ' Save the projectid.
			SetProjectColor(l)
			CreateProjectListViewItem = l
		Catch ex As Exception
			HandleException(ex)
			CreateProjectListViewItem = Nothing
		End Try

	End Function

	''' <summary>
	''' Maps status text to an image index. Any other text throws, so a new status description must
	''' be added here or its rows are dropped on load.
	''' </summary>
	Private Sub SetProjectColor(ByVal l As ListViewItem)

		Select Case l.Text
			Case "Not Converted Yet"
				l.ImageIndex = 8
			Case "Can't Convert"
				l.ImageIndex = 29
			Case "Converted Successfully"
				l.ImageIndex = 22
			Case "Converted With Errors"
				l.ImageIndex = 0
			Case "Trial Limit Exceeded"
				l.ImageIndex = 37
			Case Else
				Throw New Exception("Project status not found: " & l.Text)
		End Select

	End Sub

	Private Sub CountProjects()
		sbpNbrProjects.Text = lvProjects.Items.Count.ToString & " Projects in List"
	End Sub

	Private Sub UpdateStatus(ByVal msg As String)
		sbMain.Text = msg
		sbMain.Refresh()
	End Sub

	''' <summary>
	''' The dialog result isn't checked, so the files chosen come only from FileNames. Exceptions
	''' are swallowed silently.
	''' </summary>
	Private Sub AddProject()

		Try
			ofdProject.Title = "Add VB.Net Project to Project List"
			ofdProject.Multiselect = True
			ofdProject.ShowDialog()
			AddProjects(ofdProject.FileNames)
		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' Counts only inserts that return a nonzero value; blank names and duplicates add nothing. The
	''' list is reloaded once after all inserts. If an exception is swallowed, the function returns
	''' 0.
	''' </summary>
	Private Function AddProjects(ByVal fileNames() As Object) As Integer
		Dim numAdded As Integer

		Try

			If fileNames.Length = 0 Then Return 0
			numAdded = 0
			For Each sFileName As String In fileNames
				If AddProjectToDatabase(sFileName.Trim) <> 0 Then numAdded += 1
				UpdateStatus("Adding " & sFileName)
			Next
			LoadProjectGroup(ProjectGroupId)
			CountProjects()
			Return numAdded

		Catch ex As Exception
		End Try

	End Function

	''' <summary>
	''' Returns 0 for a blank name or a file already in the group, looked up with version
	''' Undetermined; otherwise it returns the insert's result. DoEvents lets the status text
	''' repaint between files.
	''' </summary>
	Private Function AddProjectToDatabase(ByVal fileName As String) As Integer

		If fileName.Trim.Length = 0 Then Return 0

		If GetProjectGroupProject(ProjectGroupId, fileName, VisualStudioVersionEnum.Undetermined) IsNot Nothing Then Return 0

		sbpPathName.Text = "Adding " & fileName
		Application.DoEvents()

		Return InsertProjectGroupProject(ProjectGroupId, fileName)

	End Function

	''' <summary>
	''' Scans only the chosen folder for .vbproj files, not its subfolders. An empty path ends the
	''' action before any change.
	''' </summary>
	Private Sub AddProjectsInFolderOnly()
		Dim sFiles As String()
		Dim sFolder As String

		Try
			fbdProjects.ShowDialog()
			If fbdProjects.SelectedPath = "" Then Exit Sub
			MouseBusy()
			sFolder = fbdProjects.SelectedPath
			sFiles = Directory.GetFiles(sFolder, "*.vbproj")
			For Each sFileName As String In sFiles
				AddProjectToDatabase(sFileName)
			Next
			LoadProjectGroup(ProjectGroupId)
			CountProjects()
			sbpPathName.Text = ""
			MouseNormal()

		Catch ex As Exception
			HandleException(ex)
			MouseNormal()

		End Try

	End Sub

	Private Sub AddProjectsInFolderRecursively()
		Dim nn As Integer

		Try
			fbdProjects.ShowDialog()
			If fbdProjects.SelectedPath = "" Then Exit Sub
			MouseBusy()
			nn = lvProjects.Items.Count
			AddProjectsInFolder(fbdProjects.SelectedPath)
			LoadProjectGroup(ProjectGroupId)
			CountProjects()
			sbpPathName.Text = ""
			MouseNormal()

		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' File scanning and subfolder listing sit in separate Try blocks, so an unreadable folder
	''' loses only that part and the walk goes on. sFolders starts empty so a failed listing
	''' recurses nowhere. Recursion depth follows folder depth.
	''' </summary>
	Private Sub AddProjectsInFolder(ByVal path As String)
		Dim sFiles() As String
		Dim sFolders() As String

		sbpNbrProjects.Text = "Scanning folder: " & path
		Application.DoEvents()
		Try
			sFiles = Directory.GetFiles(path, "*.vbproj")
			For Each sFileName As String In sFiles
				AddProjectToDatabase(sFileName)
			Next
		Catch ex As Exception
		End Try

		sFolders = New String() {}
		Try
			sFolders = Directory.GetDirectories(path)
		Catch ex As Exception
		End Try

		For Each sFolder As String In sFolders
			AddProjectsInFolder(sFolder)
		Next

	End Sub

	''' <summary>
	''' Parses each chosen solution and adds only the projects for which IsVBProject is true.
	''' Cancelling exits before the busy cursor is set.
	''' </summary>
	Private Sub AddProjectsInSolution()
		Dim solution As SolutionFile

		Try
			With ofdSolution
				.Title = "Add VB.Net Project to Project List"
				.Multiselect = True
				.ShowDialog()
				If .FileNames.Length = 0 Then
					Exit Sub
				End If
			End With
			MouseBusy()

			For Each s As String In ofdSolution.FileNames
				solution = New SolutionFile(s)
				For Each p As ProjectDefinition In solution.ProjectDefinitions
					If p.IsVBProject() Then
						AddProjectToDatabase(p.ProjectFileName)
					End If
				Next
			Next
			LoadProjectGroup(ProjectGroupId)
			CountProjects()
			sbpPathName.Text = ""
			MouseNormal()

		Catch ex As Exception
			HandleException(ex)
		End Try

	End Sub

	Private Sub RemoveSelectedProjects()

		Try
			MouseBusy()
			lvProjects.BeginUpdate()
			' A copy of the selection is iterated because removing items from the list changes the
			' live SelectedItems collection. Each project is deleted from the database, the lookup
			' and the list, in that order.
			For Each l As ListViewItem In New ArrayList(lvProjects.SelectedItems)
				sbpPathName.Text = "Removing Project " & l.SubItems(1).Text
				DeleteProjectGroupProject(ProjectGroupId, l.Tag)
				If ListViewItems.ContainsKey(CInt(l.Tag)) Then
					ListViewItems.Remove(CInt(l.Tag))
				End If
				l.Remove()
			Next
			lvProjects.EndUpdate()
			lvProjects.Refresh()
			CountProjects()

			sbpPathName.Text = ""
			MouseNormal()

		Catch ex As Exception
			HandleException(ex)

		End Try

	End Sub

	''' <summary>
	''' Deletes only the items currently displayed, so projects hidden by a filter stay in the
	''' database. The id lookup is replaced wholesale rather than trimmed.
	''' </summary>
	Private Sub ClearList()

		Try
			If MsgBox("Are You Sure You Want to Clear the List of Projects?", MsgBoxStyle.YesNo, "Confirm Clear Project List") = MsgBoxResult.No Then
				Exit Sub
			End If
			MouseBusy()
			For Each l As ListViewItem In New ArrayList(lvProjects.Items)
				sbpPathName.Text = "Removing Project " & l.SubItems(1).Text
				DeleteProjectGroupProject(ProjectGroupId, l.Tag)
				l.Remove()
			Next
			ListViewItems = New Dictionary(Of Integer, ListViewItem)
			CountProjects()
			sbpPathName.Text = ""
			MouseNormal()

		Catch ex As Exception
			HandleException(ex)
		End Try

	End Sub

	''' <summary>
	''' 0 means no selection or a failure.
	''' </summary>
	Private Function SelectedProjectId() As Integer
		Dim selectedItem As ListViewItem

		Try
			selectedItem = lvProjects.SelectedItem
			If selectedItem Is Nothing Then Return 0
			Return CInt(selectedItem.Tag)
		Catch ex As Exception
			HandleException(ex)
			Return 0
		End Try

	End Function

	''' <summary>
	''' On failure the ids collected so far are still returned.
	''' </summary>
	Private Function SelectedProjectIds() As List(Of Integer)
		Dim projectIds As List(Of Integer) = New List(Of Integer)

		Try
			For Each l As ListViewItem In lvProjects.SelectedItems
				projectIds.Add(CInt(l.Tag))
			Next
			Return projectIds
		Catch ex As Exception
			HandleException(ex)
			Return projectIds
		End Try

	End Function

	''' <summary>
	''' Keys by project id, keeping the first item for a repeated id. The version is parsed back
	''' from the subitem 2 text that CreateProjectListViewItem displayed.
	''' </summary>
	Private Function AllProjects() As Dictionary(Of Integer, VisualStudioVersionEnum)
		Dim projects As Dictionary(Of Integer, VisualStudioVersionEnum) = New Dictionary(Of Integer, VisualStudioVersionEnum)

		Try
			For Each l As ListViewItem In lvProjects.Items
				If Not projects.ContainsKey(CInt(l.Tag)) Then
					projects.Add(CInt(l.Tag), VisualStudioVersionFromString(l.SubItems(2).Text))
				End If
			Next
			Return projects
		Catch ex As Exception
			HandleException(ex)
			Return projects
		End Try

	End Function

End Class
