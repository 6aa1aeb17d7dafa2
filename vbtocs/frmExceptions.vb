' Reads a tab-separated exception log, groups its records by their note text and shows them in two
' linked lists. The upper list has one row per distinct note, with its count, its share of all
' records and its number of distinct second-field values. Selecting a note fills the lower list
' with each of those values and its own count. LoadExceptions fills the two shared dictionaries
' and keeps the raw file text, which the selection handler and Save then read. The log is read
' from the startup path when the form opens, and the Load menu can replace it.
Imports System.IO
Public Class frmExceptions
    ''' <summary>
    ''' Keyed by note text, then by the second field of each record's header line, counting the
    ''' records for each pair.
    ''' </summary>
    Dim exceptionDict As New Dictionary(Of String, Dictionary(Of String, Int32))
    ''' <summary>
    ''' Total records per note text, equal to the sum of that note's inner counts in exceptionDict.
    ''' </summary>
    Dim exceptionNbr As New Dictionary(Of String, Int32)

    ''' <summary>
    ''' Raw text of the last file read, before line endings are normalized, so Save writes back
    ''' exactly what was loaded.
    ''' </summary>
    Dim fileContents As String

    Private Sub frmExceptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadExceptions(ApplicationStartupPath() & EXCEPTION_LOG_FILE_NAME)
    End Sub

    Private Sub LoadExceptions(fileName As String)

        Dim nbrExceptions As Int32

        Dim srProject As StreamReader
        Dim projectName As String
        Dim exceptionValue As String
        Dim exceptionNote As String
        Dim line As String
        Dim aryTab() As String

        Try

            lvExceptions.Items.Clear()
            lvProjects.Items.Clear()
            txtException.Text = ""

            Me.Text = "Exception Browser - " & fileName

            ' Fresh dictionaries make a second load replace the previous file's statistics rather
            ' than add to them.
            exceptionDict = New Dictionary(Of String, Dictionary(Of String, Int32))
            exceptionNbr = New Dictionary(Of String, Int32)

            srProject = New StreamReader(fileName)
            fileContents = srProject.ReadToEnd
            ' Lines end in CR LF or, where the log was written under Mono, in LF alone.
            Dim aryLines() As String = fileContents.Replace(vbCrLf, vbLf).Split(vbLf)
            srProject.Close()

            projectName = "" 'Current project
            exceptionValue = ""
            exceptionNote = ""


            nbrExceptions = 0

            ' A record is a header line of exactly three tab-separated fields followed by any
            ' number of continuation lines. It is counted only when the next header arrives or
            ' after the loop, so its full multi-line note is known first.
            For Each line In aryLines
                If line.Trim.Length = 0 Then Continue For
                aryTab = line.Split(vbTab)

                If aryTab.Length = 3 Then
                    'Beginning of an exception
                    If projectName <> "" Then
                        'Maintain statistics
                        If exceptionDict.ContainsKey(exceptionNote) = False Then
                            exceptionDict.Add(exceptionNote, New Dictionary(Of String, Int32))
                        End If
                        If exceptionNbr.ContainsKey(exceptionNote) = False Then
                            exceptionNbr.Add(exceptionNote, 0)
                        End If
                        If exceptionDict(exceptionNote).ContainsKey(exceptionValue) = False Then
                            exceptionDict(exceptionNote).Add(exceptionValue, 0)
                        End If
                        exceptionDict(exceptionNote)(exceptionValue) += 1
                        exceptionNbr(exceptionNote) += 1

                        nbrExceptions += 1
                    End If

                    projectName = aryTab(0)
                    exceptionValue = aryTab(1)
                    exceptionNote = aryTab(2)
                Else
                    ' For a continuation line, only the text before its first tab is appended to
                    ' the note, joined with CR LF.
                    exceptionNote &= vbCrLf & aryTab(0)
                End If

            Next

            'Maintain statistics for last exception
            If projectName <> "" Then
                If exceptionDict.ContainsKey(exceptionNote) = False Then
                    exceptionDict.Add(exceptionNote, New Dictionary(Of String, Int32))
                End If
                If exceptionNbr.ContainsKey(exceptionNote) = False Then
                    exceptionNbr.Add(exceptionNote, 0)
                End If
                If exceptionDict(exceptionNote).ContainsKey(exceptionValue) = False Then
                    exceptionDict(exceptionNote).Add(exceptionValue, 0)
                End If
                exceptionDict(exceptionNote)(exceptionValue) += 1
                exceptionNbr(exceptionNote) += 1
                nbrExceptions += 1
            End If


            ToolStripStatusLabel1.Text = nbrExceptions & " exceptions loaded"

            For Each excStr As String In exceptionDict.Keys

                Dim li As New ListViewItem(excStr)
                li.SubItems.Add(exceptionNbr(excStr))

                ' With 12 records loaded and a note seen 3 times, 3 / 12 = 0.25 is formatted as a
                ' percentage and the % sign stripped, leaving 25 with the regional decimals.
                ' nbrExceptions is never zero here, because rows exist only after at least one
                ' record was counted.
                li.SubItems.Add(Replace(FormatPercent(exceptionNbr(excStr) / nbrExceptions), "%", ""))
                ' Number of distinct second-field values recorded with this note.
                li.SubItems.Add(exceptionDict(excStr).Keys.Count)

                lvExceptions.Items.Add(li)
            Next

            lvExceptions.SetColors()
            lvExceptions.EnableColumnSorting()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvExceptions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvExceptions.SelectedIndexChanged
        'Load projects associated with selected exception

        Dim selectedItem As ListViewItem = lvExceptions.SelectedItem()

        If Not selectedItem Is Nothing Then
            txtException.Text = selectedItem.Text

            lvProjects.Items.Clear()
            ' The row text is the note itself, so it indexes exceptionDict directly, and each
            ' lower row pairs one second-field value with its record count.
            For Each projName As String In exceptionDict(selectedItem.Text).Keys
                Dim li As New ListViewItem(projName)
                li.SubItems.Add(exceptionDict(selectedItem.Text)(projName))
                lvProjects.Items.Add(li)
            Next
            lvProjects.EnableColumnSorting()
            lvProjects.SetColors()
        End If
    End Sub

    Private Sub lvProjects_DoubleClick(sender As Object, e As EventArgs) Handles lvProjects.DoubleClick
        Dim item As ListViewItem = lvProjects.SelectedItem()
        If item Is Nothing = False Then
            ' Finds or adds a project named by the row text with an undetermined version, and the
            ' returned ID opens the results form on its Files view.
            Dim projectID As Int32 = InsertOrFindProject(item.Text, VisualStudioVersionEnum.Undetermined)

            'show details for project
            Dim fProjectResults As New frmProjectConversionResults(projectID, VisualStudioVersionEnum.Undetermined, InitialView.Files)
            fProjectResults.Show()
        End If
    End Sub

    Private Sub LoadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadToolStripMenuItem.Click
        Try
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim fileName As String = OpenFileDialog1.FileName

                LoadExceptions(fileName)

            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim fileName As String = SaveFileDialog1.FileName

                ' Writes the raw text of the last loaded file, not the aggregated statistics.
                Dim sw As New StreamWriter(fileName)
                sw.Write(fileContents)
                sw.Close()

                ToolStripStatusLabel1.Text = "Exceptions saved to " & fileName

            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
