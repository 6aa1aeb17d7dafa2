''' <summary>
''' Lists every stored compiler error of one error type, with its project and the VB and
''' before/after C# line text, for the type number in ErrorTypeId, which is read when the form
''' loads. LoadErrors runs one query, fills the list view and keys two dictionaries by the error id
''' it also puts in each item's Tag. Selecting a row shows that row's project name and code text.
''' The project link uses the Tag and dictionary to open that project's conversion results, and the
''' other links open the error-type editor or the type's web page.
''' </summary>
Public Class frmCompilerErrorsForType
  Public ErrorTypeId As Integer
  Public ProjectIdForErrors As New Dictionary(Of Integer, Integer)
  Public ProjectNameForErrors As New Dictionary(Of Integer, String)

  Private Sub frmCompilerErrorsForType_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
    LoadErrors()

  End Sub

  Private Sub LoadErrors()
    Try
      Text = "Existing Compiler Errors Notes for Type " & ErrorTypeId
      llProject.Text = ""
      lblErrorTypeId.Text = ErrorTypeId
      lvErrors.Items.Clear()
      ' Fresh dictionaries keep a reload from throwing on Add for ids already present.
      ProjectIdForErrors = New Dictionary(Of Integer, Integer)
      ProjectNameForErrors = New Dictionary(Of Integer, String)

      Dim sql = "select ce.id, p.namewithoutdirectory,  p.name, cet.WarningLevel, ErrorCode, ErrorMessage, URL, FixMethod, PassNbr, ErrorText, " & _
                            "FileName, LineNbr, VBLineText, BeforeLineText, AfterLineText, p.Id, ces.Description as Severity " & _
                            "from compilererror ce, project p, CompilerErrorType cet, CompilerErrorSeverity ces where ce.compilererrortypeid={0} and " & _
                            "ce.projectid = p.id and ce.compilererrortypeid = cet.id and " & _
                            "ces.id = CompilerErrorSeverityId"
      ' ErrorTypeId is an Integer, so formatting puts a plain number into the where clause.
      sql = String.Format(sql, ErrorTypeId)

      Dim firstTime = True
      For Each dr As DataRow In ExecSqlReturnDataTable(sql).Rows
        ' Warning level, URL, code, message and severity belong to the type, so they are taken
        ' from the first row only; with no rows the labels keep their prior text.
        If firstTime Then
          firstTime = False
          ' Types the converter added have no warning level, URL or message.
          lblWarningLevel.Text = dr(3).ToString()
          llUrl.Text = dr(6).ToString()
          lblCSharpErrorCode.Text = dr(4)
          lblCSharpErrorMsg.Text = dr(5).ToString()
          lblSeverity.Text = dr(16)
        End If
        Dim li As New ListViewItem(CStr(dr(1)))
        li.SubItems.Add(dr(7))
        li.SubItems.Add(dr(8))
        li.SubItems.Add(dr(12))
        li.SubItems.Add(dr(13))
        li.SubItems.Add(dr(14))
        li.Tag = dr(0)
        ' Keyed by the error id; a repeated id would throw and stop the loading.
        ProjectIdForErrors.Add(dr(0), dr(15))
        ProjectNameForErrors.Add(dr(0), dr(2))
        lvErrors.Items.Add(li)
      Next
      lvErrors.SetColors()
      lvErrors.EnableColumnSorting()
      ToolStripStatusLabel1.Text = String.Format("{0} errors loaded", lvErrors.Items.Count)
    Catch ex As Exception
      HandleException(ex)
    End Try
  End Sub


  Private Sub lvErrors_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lvErrors.SelectedIndexChanged
    Try
      Dim li = lvErrors.SelectedItem
      If li Is Nothing Then
        Return
      End If
      llProject.Text = ProjectNameForErrors(li.Tag)
      ' Index 3 is VBLineText and 4 and 5 are the before and after C# text, added in that order
      ' during loading.
      seVB.Text = li.SubItems(3).Text
      seCSharpBefore.Text = li.SubItems(4).Text
      seCSharpAfter.Text = li.SubItems(5).Text

    Catch ex As Exception
      HandleException(ex)
    End Try

  End Sub

  Private Sub llProject_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llProject.LinkClicked
    Try
      Dim li = lvErrors.SelectedItem
      If li Is Nothing Then
        Return
      End If
      ' The Tag holds the compilererror id set during loading.
      Dim ceid As Integer = li.Tag
      Dim projectId = ProjectIdForErrors(ceid)
      Dim frm As New frmProjectConversionResults(projectId, ModCommon.VisualStudioVersionEnum.Undetermined, (InitialView.Errors))

      frm.Show()
    Catch ex As Exception
      HandleException(ex)
    End Try

  End Sub

  Private Sub llEditErrorType_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llEditCompilerErrorType.LinkClicked
    Dim f As New frmEditErrorType
    f.ErrorTypeId = ErrorTypeId
    f.ShowDialog()

  End Sub

  Private Sub llUrl_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llUrl.LinkClicked
    OpenWebPage(llUrl.Text)
  End Sub
End Class
