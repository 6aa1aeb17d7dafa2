''' <summary>
''' Finds a text in each project's name, target project name and target directory and replaces it
''' once the user confirms how many rows match. The replace handler counts matches with an escaped
''' LIKE query and reads the same rows. It rewrites the three fields in memory and writes each row
''' back by id, advancing the progress bar. The public Changes flag reports whether any row was
''' written, and each activation refreshes the total count.
''' </summary>
Public Class frmFindReplaceProjectPath

	''' <summary>
	''' Becomes True only after at least one project row is written back.
	''' </summary>
	Public Changes As Boolean = False

	Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
	Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplace.Click
		Dim SearchFor As String
		' The search text is trimmed, but the replacement is used as typed, so its leading or
		' trailing spaces are kept.
		SearchFor = Me.txtSearchFor.Text.Trim
		If SearchFor = "" Then
			MsgBox("Please enter string to find", MsgBoxStyle.Critical, "Missing String to Find")
			Exit Sub
		End If
		If Me.txtReplaceWith.Text.Trim = "" Then
			MsgBox("Please enter replace with string", MsgBoxStyle.Critical, "Missing Replace With String")
			Exit Sub
		End If

		' Single quotes are doubled so the text can sit inside the SQL string literal, and the
		' LIKE wildcard characters and the escape character are escaped so they match literally.
		Dim likeText As String = SearchFor.Replace("'", "''").Replace("\", "\\").Replace("%", "\%").Replace("_", "\_")

		' This count sets the confirmation prompt and the progress bar maximum; the select below
		' reuses the same WHERE clause.
		Dim count As Integer = ModDatabaseCommon.ExecSqlReturnFirstInt(String.Format("select count(*) from project where name like '%{0}%' escape '\' or TargetProjectName like '%{0}%' escape '\' or TargetDirectory like '%{0}%' escape '\'", likeText), Nothing)

		If MsgBox(count & " projects will be updated.  Continue?", MsgBoxStyle.YesNo, "Confirm Replace") <> vbYes Then Exit Sub

		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = count
		ProgressBar1.Value = 0

		Dim Sql As String = String.Format("select name, id, TargetProjectName, TargetDirectory from project where name like '%{0}%' escape '\' or TargetProjectName like '%{0}%' escape '\' or TargetDirectory like '%{0}%' escape '\'", likeText)

		For Each row As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows(Sql)
			Dim projectName As String = row(0)
			Dim projectID As Integer = row(1)
			Dim targetProjectName As String = ""
			If Not row.IsNull(2) Then
				targetProjectName = row(2)
			End If
			Dim targetDirectory As String = ""
			If Not row.IsNull(3) Then
				targetDirectory = row(3)
			End If

			Dim i As Integer
			' Both sides are uppercased so the match ignores case, and only the first occurrence
			' is replaced. Example: name "OldApp", search "old", replace "New" gives i = 1, so
			' there is no left part; "New" is added, then Mid from 4 adds "App", giving "NewApp".
			i = InStr(projectName.ToUpper, SearchFor.ToUpper)
			Dim newProjectName As String = ""
			If i > 0 Then
				If i > 1 Then newProjectName = Microsoft.VisualBasic.Left(projectName, i - 1)
				newProjectName &= Me.txtReplaceWith.Text
				' Skips the tail when the match ends the string.
				If i + SearchFor.Length <= projectName.Length Then
					newProjectName &= Mid(projectName, i + SearchFor.Length)
				End If
			Else
				newProjectName = projectName
			End If

			' Null fields became empty strings above, so InStr returns 0 and the field is kept as
			' is.
			i = InStr(targetProjectName.ToUpper, SearchFor.ToUpper)
			Dim newTargetProjectName As String = ""
			If i > 0 Then
				If i > 1 Then newTargetProjectName = Microsoft.VisualBasic.Left(targetProjectName, i - 1)
				newTargetProjectName &= Me.txtReplaceWith.Text
				If i + SearchFor.Length <= targetProjectName.Length Then
					newTargetProjectName &= Mid(targetProjectName, i + SearchFor.Length)
				End If
			Else
				newTargetProjectName = targetProjectName
			End If

			i = InStr(targetDirectory.ToUpper, SearchFor.ToUpper)
			Dim newTargetDirectory As String = ""
			If i > 0 Then
				If i > 1 Then newTargetDirectory = Microsoft.VisualBasic.Left(targetDirectory, i - 1)
				newTargetDirectory &= Me.txtReplaceWith.Text
				If i + SearchFor.Length <= targetDirectory.Length Then
					newTargetDirectory &= Mid(targetDirectory, i + SearchFor.Length)
				End If
			Else
				newTargetDirectory = targetDirectory
			End If

			' All three fields are written even when only one changed.
			ModOleDb.ExecSql(String.Format("update project set name={0},TargetProjectName={1},TargetDirectory={2} where id={3}", ModDatabaseCommon.SqlString(newProjectName), ModDatabaseCommon.SqlString(newTargetProjectName), ModDatabaseCommon.SqlString(newTargetDirectory), projectID))
			ProgressBar1.Value += 1
			Me.lblProjectsUpdated.Text = ProgressBar1.Value
			' Lets the bar and label repaint during the loop.
			Application.DoEvents()
		Next

		MsgBox(ProgressBar1.Value & " projects updated", MsgBoxStyle.OkOnly, "Find / Replace Complete")

		If ProgressBar1.Value > 0 Then Changes = True

	End Sub

	Private Sub frmFindReplaceProjectPath_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
		' Runs on every activation, so the total shows rows changed while the form was open.
		Dim totalProjects As Integer = ModDatabaseCommon.ExecSqlReturnFirstInt("Select count(*) from project", Nothing)
		Me.lblTotalProjects.Text = totalProjects
	End Sub
End Class
