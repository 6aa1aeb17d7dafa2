Imports System.Reflection
Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' Converting a project list on several computers: frmMultiComputerConversion and
''' frmConvertWithMultipleComputers on the SQL Server stand-in.
''' </summary>
Public Class MultiComputerTests
    Implements IDisposable

    ''' <summary>
    ''' CloseDatabase runs while IsSqlServer is still True, so the server connection these tests
    ''' opened is closed before the flag goes back and later tests open the default database.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ApplicationSettings.IsSqlServer = False
    End Sub

    ''' <summary>A server database of its own with a list of two projects; returns the list's id.</summary>
    Private Shared Function ListOfTwoProjectsOnTheServer() As Integer
        ' Each test gets a fresh, unregistered, unexpired settings file. The open database is
        ' closed first so that the OpenDatabase below reopens it with IsSqlServer set.
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        CloseDatabase()
        ApplicationSettings.IsSqlServer = True
        Assert.True(OpenDatabase())
        ' The group id is the list id this helper returns, and both projects are added under it.
        Dim groupId As Integer = GetOrInsertProjectGroupNamed("Two")
        InsertProjectGroupProject(groupId, "c:\src\A\A.vbproj")
        InsertProjectGroupProject(groupId, "c:\src\B\B.vbproj")
        ' Every Project row gets the same version, the "2010" that the tests later pass to
        ' GetProjectIdToConvert.
        ExecSql("UPDATE Project SET VSVersion = '2010'")
        Return groupId
    End Function

    ''' <summary>
    ''' Looks for a non-public instance method first and calls it with no arguments. Otherwise it
    ''' reads a non-public instance field of that name, so RunId, TotalProjects and Computers are
    ''' reached as fields or methods, never as properties.
    ''' </summary>
    Private Shared Function Run(form As Form, member As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim method As MethodInfo = form.GetType.GetMethod(member, flags)
        If method IsNot Nothing Then Return method.Invoke(form, Nothing)
        Return form.GetType.GetField(member, flags).GetValue(form)
    End Function

    ''' <summary>
    ''' SubItems(0) is the item's own text, so index 0 holds the computer name or "Total" and the
    ''' counts follow in column order.
    ''' </summary>
    Private Shared Function Cells(item As ListViewItem) As String()
        Return item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray
    End Function

    <Fact>
    Public Sub ConvertStartsARunAndHandsItToTheWorkersThatTakeItsProjects()
        Dim groupId As Integer = ListOfTwoProjectsOnTheServer()
        ' PC1 is enabled and runs 2 processes.
        ExecSql("insert into mccmachine (machine, nbrprocesses, password, username, enabled) select 'PC1', 2, '', '', 1")
        Using form As New frmMultiComputerConversion(groupId, "Two")
            ' The form already holds a run id after construction. Convert must replace it with a
            ' new run and leave this one marked Cancelled.
            Dim openedRun As Integer = CInt(Run(form, "RunId"))
            ' Computers and the list view must be filled before Convert, or no computer would
            ' receive the run.
            Run(form, "LoadComputers")
            ' A checked Total row is no computer: the run goes to PC1 alone.
            form.TotalListViewItem.Checked = True
            Run(form, "Convert")
            Dim runId As Integer = CInt(Run(form, "RunId"))

            Assert.NotEqual(openedRun, runId)
            Assert.Equal(2, CInt(Run(form, "TotalProjects")))
            Assert.Equal("Cancelled", ExecSqlReturnFirstString("select status from mccrun where mccrunid = " & openedRun))
            ' The remote start script hands PC1's workers the run: vbtocsexe M 0 <server> <runId>.
            Dim pc1 As Object = CType(Run(form, "Computers"), IDictionary)("PC1")
            ' pc1 is typed Object, so PSInstance is reached by late binding. The trailing space
            ' after runId stops a shorter id from matching a longer one: run 1 would otherwise
            ' match "12 ".
            Assert.Contains("-ArgumentList M, 0, $serverName, " & runId & " ", CStr(pc1.PSInstance.Commands.Commands(0).CommandText))
            ' Starting the run copies both list projects into mccproject as 'not started' under
            ' the new run.
            Assert.Equal(2, ExecSqlReturnFirstInt("select count(*) from mccproject where status = 'not started' and mccrunid = " & runId))
            ' Acting as PC1's process 7, the procedure claims one project for the new run and sets
            ' it to 'converting'.
            ExecSql(String.Format("EXEC GetProjectIdToConvert {0},{1},{2},{3}", 7, SqlString("PC1"), runId, "2010"))
            Assert.Equal(1, ExecSqlReturnFirstInt("select count(*) from mccproject where status = 'converting' and machine = 'PC1'"))
        End Using
    End Sub

    <Fact>
    Public Sub BothFormsShowTheRunsResultsPerComputerAndInTotal()
        Dim groupId As Integer = ListOfTwoProjectsOnTheServer()
        ExecSql("insert into mccmachine (machine, nbrprocesses, password, username, enabled) select 'PC1', 2, '', '', 1")
        Using form As New frmMultiComputerConversion(groupId, "Two"), follower As New frmConvertWithMultipleComputers(groupId, "Two")
            ' The follower opens a run, and the same id is written into the other form's RunId
            ' field so both forms report on one run.
            Run(follower, "ConfigureScreenAfterConversion")
            Dim runId As Integer = CInt(Run(follower, "RunId"))
            form.GetType.GetField("RunId", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, runId)
            Run(form, "LoadComputers")
            ' Processes 1 and 2 each claim one project, so both projects end up converting on PC1.
            For processId As Integer = 1 To 2
                ExecSql(String.Format("EXEC GetProjectIdToConvert {0},{1},{2},{3}", processId, SqlString("PC1"), runId, "2010"))
            Next
            ' The lower project id is marked converted and reported done; the other stays
            ' converting.
            Dim done As Integer = ExecSqlReturnFirstInt("select min(projectid) from mccproject")
            UpdateProjectStatus(done, ProjectStatus.Converted_Successfully)
            ExecSql(String.Format("exec ProjectDoneConverting {0},{1}", runId, done))

            Run(form, "UpdateConversionStatus")
            Run(follower, "UpdateConversionStatus")

            Dim computers As ListView = CType(form.Controls.Find("lvComputers", True)(0), ListView)
            ' PC1's row and the Total row carry the same counts. Only the Total row has a
            ' percentage, and only PC1's row has a status.
            Assert.Equal({"PC1", "Enabled", "2", "1", "1", "0", ""}, Cells(computers.Items(0)))
            Assert.Equal({"Total", "", "2", "1", "1", "0", "100.00%"}, Cells(form.TotalListViewItem))
            Dim follow As ListView = CType(follower.Controls.Find("lvComputer", True)(0), ListView)
            Assert.Equal({"PC1", "1", "1", "0", "0", "2"}, Cells(follow.Items(0)))
            Assert.Equal({"Total", "1", "1", "0", "0", "2"}, Cells(follow.Items(1)))
            ' One project is still converting, so the run has not finished.
            Assert.Equal("Running", ExecSqlReturnFirstString("select status from mccrun where mccrunid = " & runId))
        End Using
    End Sub

    <Fact>
    Public Sub EditingAComputerWhoseNameIsRetypedChangesThatComputerAndNoOther()
        ' Only the server database with its machine table is needed, so the list id is dropped.
        ListOfTwoProjectsOnTheServer()
        ExecSql("insert into mccmachine (machine, nbrprocesses, password, username, enabled) select 'PC1', 2, '', '', 1")
        ExecSql("insert into mccmachine (machine, nbrprocesses, password, username, enabled) select 'PC2', 3, '', '', 1")
        ' Show creates the controls' handles and raises Load before the fields are edited. The
        ' name is retyped to PC2, another existing computer, yet OK must update only the row the
        ' form was opened for.
        Using frm As New frmAddEditComputer With {.ComputerName = "PC1"}
            frm.Show()
            frm.Controls.Find("txtComputer", True)(0).Text = "PC2"
            CType(frm.Controls.Find("udProcesses", True)(0), NumericUpDown).Value = 5
            CType(frm.Controls.Find("btnOk", True)(0), Button).PerformClick()
        End Using
        Assert.Equal(5, ExecSqlReturnFirstInt("select nbrprocesses from mccmachine where machine = 'PC1'"))
        Assert.Equal(3, ExecSqlReturnFirstInt("select nbrprocesses from mccmachine where machine = 'PC2'"))
    End Sub

End Class
