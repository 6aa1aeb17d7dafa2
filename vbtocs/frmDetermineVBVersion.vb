''' <summary>
''' Compares each project's stored Visual Studio version with the version detected from its project
''' file, and shows both tallies side by side. The caller fills ProjectGroupIds and the Old counts
''' before showing the form. Load writes the Old counts into column 1 of lvVersions. Each scan
''' resets the New counts, reads each project row, detects its version, writes back any change and
''' tallies the result into column 2.
''' </summary>
Public Class frmDetermineVBVersion
    ''' <summary>
    ''' Set only after a scan returns without throwing, so the caller can tell whether stored
    ''' versions may have been updated.
    ''' </summary>
    Public ScanPerformed As Boolean
    ''' <summary>
    ''' Ids of "Project" rows to scan; the count also sets the progress bar's maximum.
    ''' </summary>
    Public ProjectGroupIds As New List(Of Integer)
    ''' <summary>
    ''' Old counts come from the caller before the form loads; the form only displays them.
    ''' </summary>
    Public Old2003 As Integer = 0
    Public Old2005 As Integer = 0
    Public Old2008 As Integer = 0
    Public Old2010 As Integer = 0
    Public Old2012 As Integer = 0
    Public Old2013 As Integer = 0
    Public Old2015 As Integer = 0
    Public OldUndetermined As Integer = 0
    ''' <summary>
    ''' New counts are rebuilt from zero by every scan.
    ''' </summary>
    Public New2003 As Integer = 0
    Public New2005 As Integer = 0
    Public New2008 As Integer = 0
    Public New2010 As Integer = 0
    Public New2012 As Integer = 0
    Public New2013 As Integer = 0
    Public New2015 As Integer = 0
    Public NewUndetermined As Integer = 0

    Private Sub frmDetermineVBVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' old versions
        lvVersions.Items(0).SubItems(1).Text = Old2003
        lvVersions.Items(1).SubItems(1).Text = Old2005
        lvVersions.Items(2).SubItems(1).Text = Old2008
        lvVersions.Items(3).SubItems(1).Text = Old2010
        lvVersions.Items(4).SubItems(1).Text = Old2012
        lvVersions.Items(5).SubItems(1).Text = Old2013
        lvVersions.Items(6).SubItems(1).Text = Old2015
        lvVersions.Items(7).SubItems(1).Text = OldUndetermined
    End Sub

    Private Sub ScanProjectsDetermineVersion()
        ' Resetting first stops a second scan from adding onto the first scan's totals.
        New2003 = 0
        New2005 = 0
        New2008 = 0
        New2010 = 0
        New2012 = 0
        New2013 = 0
        New2015 = 0
        NewUndetermined = 0
        lvVersions.Items(0).SubItems(2).Text = New2003
        lvVersions.Items(1).SubItems(2).Text = New2005
        lvVersions.Items(2).SubItems(2).Text = New2008
        lvVersions.Items(3).SubItems(2).Text = New2010
        lvVersions.Items(4).SubItems(2).Text = New2012
        lvVersions.Items(5).SubItems(2).Text = New2013
        lvVersions.Items(6).SubItems(2).Text = New2015
        lvVersions.Items(7).SubItems(2).Text = NewUndetermined

        ProgressBar1.Minimum = 0
        ' One step per project, so Value reaches Maximum exactly when the loop ends.
        ProgressBar1.Maximum = ProjectGroupIds.Count
        ProgressBar1.Value = 0

        For Each GroupId As Integer In ProjectGroupIds
            Dim row As Hashtable = GetRow("Project", GroupId)
            Dim FullName As String = row("Name")
            ' CurrentVersion is the stored value; TestVsVer is read from the project file named in
            ' Name.
            Dim CurrentVersion As VisualStudioVersionEnum = VisualStudioVersionFromString(row("VSVersion"))
            Dim TestVsVer As VisualStudioVersionEnum = ProjectFileVersion(FullName)
            ' The stored version is written only when detection disagrees, so matching projects
            ' cause no update.
            If CurrentVersion <> TestVsVer Then
                UpdateProjectVisualStudioVersion(GroupId, TestVsVer)
            End If

            ' A detected value outside these eight cases is written back but not counted in any
            ' row.
            Select Case TestVsVer
                Case VisualStudioVersionEnum.VS2003
                    New2003 += 1
                    lvVersions.Items(0).SubItems(2).Text = New2003
                Case VisualStudioVersionEnum.VS2005
                    New2005 += 1
                    lvVersions.Items(1).SubItems(2).Text = New2005
                Case VisualStudioVersionEnum.VS2008
                    New2008 += 1
                    lvVersions.Items(2).SubItems(2).Text = New2008
                Case VisualStudioVersionEnum.VS2010
                    New2010 += 1
                    lvVersions.Items(3).SubItems(2).Text = New2010
                Case VisualStudioVersionEnum.VS2012
                    New2012 += 1
                    lvVersions.Items(4).SubItems(2).Text = New2012
                Case VisualStudioVersionEnum.VS2013
                    New2013 += 1
                    lvVersions.Items(5).SubItems(2).Text = New2013
                Case VisualStudioVersionEnum.VS2015
                    New2015 += 1
                    lvVersions.Items(6).SubItems(2).Text = New2015
                Case VisualStudioVersionEnum.Undetermined
                    NewUndetermined += 1
                    lvVersions.Items(7).SubItems(2).Text = NewUndetermined
            End Select
            ' Lets the form repaint counts and progress during the loop.
            Application.DoEvents()
            ProgressBar1.Value += 1
        Next
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnScan_Click(sender As Object, e As EventArgs) Handles btnScan.Click
        ' Disabled so events handled during the scan cannot start a second scan.
        btnScan.Enabled = False
        Try
            ScanProjectsDetermineVersion()
        Finally
            btnScan.Enabled = True
        End Try
        ScanPerformed = True
    End Sub

    Private Sub lvVersions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvVersions.SelectedIndexChanged
    End Sub
End Class
