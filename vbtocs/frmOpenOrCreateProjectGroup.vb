''' <summary>
''' Lets the user either pick an existing project group from a list or type a new group name, then
''' turns that name into a group id through GetOrInsertProjectGroupNamed. On its first activation
''' the form proposes a free "UntitledN" name, fills the list, chooses which radio button starts
''' checked and runs one queued OPEN command. A successful open either ends the dialog with
''' ProjectGroupId set (hide-when-done mode) or shows frmMultipleProjects for that id and closes
''' this form. The radio-button handlers keep one choice active and enable the name box only for
''' create.
''' </summary>
Public Class frmOpenOrCreateProjectGroup
    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag limits the setup work to the
    ''' first activation.
    ''' </summary>
    Dim m_FirstTime As Boolean = True
    ''' <summary>
    ''' Stays Nothing until LoadGroups runs, so LoadGroups must come before any read of its Count.
    ''' </summary>
    Dim m_Groups As DataRowCollection
    Dim m_DefaultToCreate As Boolean
    Dim m_HideWhenDone As Boolean

    ''' <summary>
    ''' Zero means nothing was opened or the user cancelled; callers read it after the dialog ends.
    ''' </summary>
    Public ProjectGroupId As Integer

    Sub New()
        InitializeComponent()
    End Sub

    Sub New(defaultToCreate As Boolean, Optional hideWhenDone As Boolean = False)
        Me.New()
        SetLanguageName(Me)
        m_DefaultToCreate = defaultToCreate
        m_HideWhenDone = hideWhenDone
    End Sub

    Private Sub LoadUntitled()
        ' Tries Untitled1, Untitled2 and so on until GetProjectGroupNamed returns 0; if Untitled1
        ' and Untitled2 already exist, the box gets Untitled3.
        Dim cnt = 1
        While True
            Dim name = "Untitled" & cnt
            If GetProjectGroupNamed(name) = 0 Then
                txtName.Text = name
                Exit While
            End If
            cnt += 1
        End While
    End Sub
    Private Sub frmOpenOrCreateProjectGroup_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Try
            If m_FirstTime Then
                m_FirstTime = False
                LoadUntitled()
                LoadGroups()
                If m_DefaultToCreate Then
                    rbCreate.Checked = True
                    txtName.Enabled = True
                    rbOpen.Checked = False
                Else
                    ' Open mode is only preselected when the list has at least one group to
                    ' choose.
                    If m_Groups.Count = 0 Then
                        rbCreate.Checked = True
                        txtName.Enabled = True
                        rbOpen.Checked = False
                    Else
                        rbCreate.Checked = False
                        txtName.Enabled = False
                        rbOpen.Checked = True
                    End If
                End If
                ' Runs after the controls are set, so a queued OPEN can end or close the form with
                ' its state already initialised.
                RunCommands()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub RunCommands()
        If Commands.Count <> 0 Then
            'Did this command because form_activated got called twice so only do it once
            Dim command = Commands.Dequeue
            ' Only "OPEN" is acted on, using options(0) as the group name; a command with any
            ' other name is still dequeued.
            Select Case command.name
                Case "OPEN"
                    Dim projName = command.options(0)
                    OpenProjectGroupNamed(projName)
            End Select
        End If
    End Sub
    Private Sub LoadGroups()
        lvProjectLists.Items.Clear()
        m_Groups = GetProjectGroups()
        For Each row As DataRow In m_Groups
            Dim lvi As New ListViewItem(CStr(row("Name")))
            ' Second column shows the row's "cnt" value.
            lvi.SubItems.Add(row("cnt"))
            lvProjectLists.Items.Add(lvi)
        Next
        If m_Groups.Count > 0 Then
            ' Preselecting the first row lets OK in open mode work without a click.
            lvProjectLists.Items(0).Selected = True
            rbOpen.Enabled = True
        Else
            rbOpen.Enabled = False
        End If

    End Sub
    Private Sub EnableControls()
        ' Setting Checked here raises CheckedChanged again and re-enters this method; each branch
        ' leaves the same state, so the nested call changes nothing further.
        If rbOpen.Checked Then
            rbCreate.Checked = False
            txtName.Enabled = False
        End If
        If rbCreate.Checked Then
            rbOpen.Checked = False
            txtName.Enabled = True
        End If
    End Sub
    Private Sub rbOpen_CheckedChanged(sender As Object, e As EventArgs) Handles rbOpen.CheckedChanged
        EnableControls()
    End Sub

    Private Sub rbCreate_CheckedChanged(sender As Object, e As EventArgs) Handles rbCreate.CheckedChanged
        EnableControls()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        OkPressed()
    End Sub
    Private Sub OkPressed()
        OpenSelectedProjectList()
    End Sub
    Private Function SelectedProjectGroupId() As Integer
        'This should be called before SelectedProjectGroupIds
        If lvProjectLists.SelectedItems.Count = 0 Then
            'Nothing to do
            Return 0

        End If
        Dim name = lvProjectLists.SelectedItems(0).Text
        If name = "" Then
            Return 0
        End If

        ' Resolves the name to an id, creating the group if it does not exist yet.
        Return GetOrInsertProjectGroupNamed(name)

    End Function
    Private Function SelectedProjectGroupIds() As List(Of Integer)
        Dim lst As New List(Of Integer)
        For Each lvi As ListViewItem In lvProjectLists.SelectedItems
            Dim id = GetOrInsertProjectGroupNamed(lvi.Text)
            lst.Add(id)
        Next
        Return lst

    End Function
    Private Sub OpenSelectedProjectList()
        ' The busy cursor is reset here only when there is no name to open.
        MouseBusy()
        Dim name As String
        If rbOpen.Checked Then
            If lvProjectLists.SelectedItems.Count = 0 Then
                name = ""
            Else
                name = lvProjectLists.SelectedItems(0).Text
            End If
        Else
            ' Trimming makes a name of spaces count as empty, so nothing is created for it.
            name = txtName.Text.Trim
        End If
        If name = "" Then
            MouseNormal()
            Return
        End If
        OpenProjectGroupNamed(name)
    End Sub

    ''' <summary>
    ''' Allows the Catch below to receive corrupted-state exceptions such as access violations,
    ''' which .NET Framework otherwise does not pass to managed catch blocks.
    ''' </summary>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions>
    Private Sub OpenProjectGroupNamed(name As String)
        Try
            ProjectGroupId = GetOrInsertProjectGroupNamed(name)
            ' An id of 0 means the name could not be resolved, so the form stays open for another
            ' try.
            If ProjectGroupId = 0 Then
                MouseNormal()
                Return
            End If

            ' Ending the dialog keeps the form alive, so the caller can still read ProjectGroupId afterwards.
            If m_HideWhenDone Then
                Me.DialogResult = DialogResult.OK
            Else
                Dim frm As New frmMultipleProjects(ProjectGroupId)
                frm.Show()
                frm.BringToFront()
                Me.Close()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel reports no group; in hide-when-done mode the form is only hidden, so the caller
        ' can still read this value.
        ProjectGroupId = 0
        If m_HideWhenDone Then
            Me.Hide()

        Else
            Me.Close()
        End If
    End Sub

    Private Sub lvProjectLists_DoubleClick(sender As Object, e As EventArgs) Handles lvProjectLists.DoubleClick
        OpenSelectedProjectList()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        OpenSelectedProjectList()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click

    End Sub
End Class
