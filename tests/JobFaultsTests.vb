Imports System.Reflection
Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' Faults seen running the program: the results window reading a project's problems while the
''' export writes their file, and a multi-computer run of an empty project list.
''' </summary>
Public Class JobFaultsTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ApplicationSettings.IsSqlServer = False
    End Sub

    <Fact>
    Public Sub ProblemsComeFromTheTableWhileTheirExportFileIsBeingWritten()
        Using t As New ProjectConversionTests
            Dim fileName As String = t.WriteProject("A.vb", "Public Class A" & vbCrLf & "    Public Sub Fill()" & vbCrLf & "        On Error Resume Next" & vbCrLf & "    End Sub" & vbCrLf & "End Class" & vbCrLf)
            Dim projectId As Integer = InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined)
            Dim p As New VBProjectFile(projectId, True)
            p.PopulateKeywordCache()
            p.FindVBCodeProblems()
            ' The export thread holds problems.xml open while it writes it.
            Using New FileStream(XmlFileName(projectId, "problems"), FileMode.Open, FileAccess.Write, FileShare.None)
                Dim rows As DataRowCollection = GetProblemData(projectId)
                Assert.Equal("A.vb", CStr(rows(0)("File")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AMultiComputerRunOfAnEmptyListStartsWithNothingDone()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        CloseDatabase()
        ApplicationSettings.IsSqlServer = True
        Assert.True(OpenDatabase())
        Dim groupId As Integer = GetOrInsertProjectGroupNamed("Empty")
        Using form As New frmConvertWithMultipleComputers(groupId, "Empty")
            form.GetType.GetMethod("frmConverting_Activated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {form, EventArgs.Empty})
            Dim bar As ProgressBar = CType(form.Controls.Find("pbStatus", True)(0), ProgressBar)
            Assert.Equal(0, bar.Value)
        End Using
    End Sub
End Class
