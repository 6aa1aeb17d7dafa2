''' <summary>
''' Lists project files, builds each one with the matching Visual Studio, and shows the outcome per
''' row. The public FileNames map, path to version, must be set before the form loads, because Load
''' builds one list row per entry. Each row keeps the full path in Tag, its status in the item text,
''' the file name in column 1 and the version text in column 2. The compile pass reads these back,
''' runs the build, and stores the captured output in CompilerResults under the path. Selecting a
''' row shows that stored output.
''' </summary>
Public Class frmCompileVB
    Public FileNames As Dictionary(Of String, VisualStudioVersionEnum)
    ''' <summary>
    ''' Maps a full project path to the build output captured for it. A path has no entry if it has
    ''' not been built or was skipped.
    ''' </summary>
    Private CompilerResults As Dictionary(Of String, String) = New Dictionary(Of String, String)

    Private Sub frmCompileVB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            lvProjects.Items.Clear()

            For Each filename In FileNames.Keys
                ' Keeps only the last backslash-separated segment for display, so
                ' "C:\src\App.vbproj" shows as "App.vbproj".
                Dim files As String() = Split(filename, "\")
                Dim Item As New ListViewItem("Not Compiled Yet")
                Item.Tag = filename
                Item.SubItems.Add(files(UBound(files)))
                Item.SubItems.Add(VisualStudioVersionToString(FileNames(filename)))

                lvProjects.Items.Add(Item)
            Next

            lvProjects.SetColors()

            lblSelected.Text = lvProjects.Items.Count

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnCompile_Click(sender As Object, e As EventArgs) Handles btnCompile.Click
        Try
            btnCompile.Enabled = False
            Application.DoEvents()

            lvProjects.SetColors()
            lblSuccessful.Text = "0"
            lblUnsuccessful.Text = "0"

            ' Cleared on every run because Add on a repeated key would throw when Compile is
            ' pressed again.
            CompilerResults = New Dictionary(Of String, String)

            ProgressBar1.Minimum = 0
            ProgressBar1.Value = 0
            ProgressBar1.Maximum = lvProjects.Items.Count

            For Each Item As ListViewItem In lvProjects.Items
                Try
                    Item.EnsureVisible()
                    Dim Filename As String = Item.Tag
                    ' Reads the version back from the text written at load. An undetermined
                    ' version is resolved from the project file itself.
                    Dim VisualStudioVersion As VisualStudioVersionEnum = VisualStudioVersionFromString(Item.SubItems(2).Text)
                    If VisualStudioVersion = VisualStudioVersionEnum.Undetermined Then
                        VisualStudioVersion = ProjectFileVersion(Filename)
                    End If

                    Dim DevEnvPath As String = VisualStudioPath(VisualStudioVersion)

                    ' An empty install path counts the row as unsuccessful and skips the build. No
                    ' result is stored for that row, so selecting it shows empty output.
                    If DevEnvPath = "" Then
                        Item.Text = "Visual Studio " + Item.SubItems(2).Text + " not installed"
                        lblUnsuccessful.Text = CInt(lblUnsuccessful.Text) + 1
                        Item.BackColor = Color.Salmon
                        Continue For
                    Else
                        Item.Text = "Compiling..."
                    End If

                    ' Lets the "Compiling..." text paint before the blocking wait below.
                    Application.DoEvents()

                    ' Every project writes to the same log path. The file is deleted after reading
                    ' so the next project's output is read on its own.
                    Dim resultFile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\vbtocs\compilerresults.txt"

                    ' Builds the quoted project path in the Debug configuration and sends output
                    ' to the log file.
                    Dim arguments As String = """" + Filename + """ /build DEBUG /out """ + resultFile + """"

                    ' Blocks the UI thread until the build process exits, so the log is complete
                    ' before it is read.
                    System.Diagnostics.Process.Start(DevEnvPath, arguments).WaitForExit()
                    Dim sr As New IO.StreamReader(resultFile)
                    Dim results As String = sr.ReadToEnd()
                    sr.Close()
                    IO.File.Delete(resultFile)

                    CompilerResults.Add(Filename, results)


                    ' Success is decided only from the text of the build summary.
                    If CompileSuccessful(results) Then
                        Item.Text = "Compiled Successfully"
                        lblSuccessful.Text = CInt(lblSuccessful.Text) + 1
                    Else
                        Item.Text = "Compiled Unsuccessfully"
                        lblUnsuccessful.Text = CInt(lblUnsuccessful.Text) + 1
                        Item.BackColor = Color.Salmon
                    End If

                    ProgressBar1.Value += 1

                    Application.DoEvents()
                Catch ex As Exception
                    ' Any failure in this row is counted as unsuccessful, and the loop goes on to
                    ' the next project.
                    Item.Text = "Compiled Unsuccessfully"
                    lblUnsuccessful.Text = CInt(lblUnsuccessful.Text) + 1
                    Item.BackColor = Color.Salmon
                    HandleException(ex)
                End Try
            Next

            btnCompile.Enabled = True
            Application.DoEvents()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Function CompileSuccessful(results As String) As Boolean
        ' Matches a summary such as "Build: 2 succeeded, 0 failed, 0 skipped". The leading comma
        ' and space stop ", 10 failed" from matching.
        If InStr(results, ", 0 failed") > 0 Then
            Return True
        End If

        Return False
    End Function

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvProjects_DoubleClick(sender As Object, e As EventArgs) Handles lvProjects.DoubleClick
        OpenVbProject()
    End Sub

    Private Sub lvProjects_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvProjects.SelectedIndexChanged
        Try
            Dim Item As ListViewItem = lvProjects.SelectedItem()
            If Item Is Nothing Then Exit Sub

            ' Looks up by the full path held in Tag, not the displayed file name.
            If CompilerResults.ContainsKey(Item.Tag.ToString()) Then
                txtResults.Text = CompilerResults(Item.Tag.ToString())
            Else
                txtResults.Text = ""
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub OpenVBNetProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenVBNetProjectToolStripMenuItem.Click
        OpenVbProject()
    End Sub

    Private Sub OpenVbProject()
        Try

            Dim Item As ListViewItem = lvProjects.SelectedItem()
            If Item Is Nothing Then Exit Sub

            Dim Filename As String = Item.Tag
            ' Passes the version shown in the row. An undetermined version is not resolved from
            ' the file here, unlike during compile.
            Dim VisualStudioVersion As VisualStudioVersionEnum = VisualStudioVersionFromString(Item.SubItems(2).Text)

            OpenVsProject(Filename, VisualStudioVersion)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub RemoveSelectedProjectsFromListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveSelectedProjectsFromListToolStripMenuItem.Click

    End Sub
End Class
