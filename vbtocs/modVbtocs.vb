Option Strict On
Option Explicit On
Imports System.Net
Imports System.IO

''' <summary>
''' Module-wide helpers for a program that converts project files, reached from forms and from
''' requests made by another process. ConvertProject without arguments asks for a project file and
''' hands it to ConvertProject(fileName). That overload looks up the project's row, may offer to
''' reuse an earlier conversion, and otherwise opens a status form. ConvertProject(projectId, ...)
''' runs the conversion steps in a fixed order on a VBProjectFile. Requests from another process
''' name only a process id, and replies travel through files named from that id. Many routines catch
''' every exception, some silently and others through HandleException.
''' </summary>
Public Module modVbtocs
    ''' <summary>
    ''' Identifiers for requests between processes, running one apart from 23478 to 23494; each name
    ''' needs its own value, so a new one takes the next free number.
    ''' </summary>
    Public Const VBTOCS_MSG As Long = 23478
    Public Const VBTOCS_MSG_START_OBJ1 As Long = 23479
    Public Const VBTOCS_MSG_OBJ1 As Long = 23480
    Public Const VBTOCS_MSG_END_OBJ1 As Long = 23481
    Public Const VBTOCS_MSG_START_OBJ2 As Long = 23482
    Public Const VBTOCS_MSG_OBJ2 As Long = 23483
    Public Const VBTOCS_MSG_END_OBJ2 As Long = 23484
    Public Const VBTOCS_MSG_START_MSG As Long = 23485
    Public Const VBTOCS_MSG_MSG As Long = 23486
    Public Const VBTOCS_MSG_END_MSG As Long = 23487
    Public Const VBTOCS_MSG_EVENT As Long = 23488
    Public Const VBTOCS_MSG_PROJECTID As Long = 23489
    Public Const VBTOCS_MSG_GROUPDONE As Long = 23490
    Public Const VBTOCS_MSG_REQUEST_PRJID As Long = 23491
    Public Const VBTOCS_MSG_EXECSQL As Long = 23492
    Public Const VBTOCS_MSG_EXECSQL_RETURN_DATATABLE As Long = 23493
    Public Const VBTOCS_MSG_GET_ASSEMBLY_ID As Long = 23494

    Public NAV_COLOR As Color = Color.GhostWhite
    Public HasCommandLineArguments As Boolean = False
    ''' <summary>
    ''' Pending Command objects, taken out in first-in, first-out order.
    ''' </summary>
    Public Commands As New Queue(Of Command)
    Public CurrentProject As Object
    Public Samples As CodeSamples

    ''' <summary>
    ''' DoEvents lets the message loop run so the new cursor appears at once rather than after the
    ''' calling work ends; any failure is ignored, as in MouseNormal and MouseHand.
    ''' </summary>
    Public Sub MouseBusy()
        Try
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub MouseNormal()
        Try
            Cursor.Current = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub MouseHand()
        Try
            Cursor.Current = Cursors.Hand
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub EndProgram()
        Try
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The dialog's result is not checked; a cancelled dialog leaves FileName empty, which ends the
    ''' routine.
    ''' </summary>
    Public Sub ConvertProject()
        Try
            Dim ofd As New OpenFileDialog
            ofd.CheckFileExists = True
            ofd.Title = "Pick VB.Net Project to Convert"
            ofd.AddExtension = True
            ofd.Filter = "VB.Net Project Files|*.vb*proj"
            ofd.DefaultExt = ".vbproj"
            ofd.Multiselect = False
            ofd.ShowDialog()
            If ofd.FileName = "" Then Exit Sub
            ProjectFileVersion(ofd.FileName)
            ' With this setting off, the options form is skipped and conversion starts straight
            ' away; a cancel is read from the form's shared IsCancelled value after it closes.
            If ApplicationSettings.ShowProjectConversionOptionsScreen Then
                Dim pcos As New frmConvertProjectOptions
                pcos.ProjectFileName = ofd.FileName
                pcos.ShowDialog()
                If frmConvertProjectOptions.IsCancelled Then Exit Sub
            End If
            ConvertProject(ofd.FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps each Visual Studio version to the DotNet flag for its framework and returns False when
    ''' that flag is off; any version without a case, such as Undetermined, counts as installed.
    ''' </summary>
    Public Function IsDotNetFrameworkInstalledForVersion(ByVal version As VisualStudioVersionEnum) As Boolean
        Select Case version
            Case VisualStudioVersionEnum.VS2003
                If DotNet11 Then
                    Return True
                End If
            Case VisualStudioVersionEnum.VS2005
                If DotNet20 Then
                    Return True
                End If
            Case VisualStudioVersionEnum.VS2008
                If DotNet35 Then
                    Return True
                End If
            Case VisualStudioVersionEnum.VS2010
                If DotNet40 Then
                    Return True
                End If
            Case VisualStudioVersionEnum.VS2012
                If DotNet45 Then
                    Return True
                End If
            Case VisualStudioVersionEnum.VS2013
                If DotNet451 Then
                    Return True
                End If
            Case VisualStudioVersionEnum.VS2015
                If DotNet453 Then
                    Return True
                End If
            Case Else
                ShouldntGetHere()
                Return True
        End Select
        Return False
    End Function

    Public Sub ChangeConversionOptions()
        Try
            MouseBusy()
            Dim frm As New frmOptions
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds or adds the project's database row, then checks an earlier conversion only when the
    ''' PromptIfAlreadyConverted setting is on; the conversion itself goes on in frmCheckingStatus,
    ''' shown without waiting, so this call returns before conversion ends.
    ''' </summary>
    Public Sub ConvertProject(ByVal fileName As String)
        Try
            MouseBusy()
            Dim projectId As Integer = InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined)
            If ApplicationSettings.PromptIfAlreadyConverted Then
                'if the project is converted, see if the conversion files exist
                Dim dtRow As DataRow = ExecSqlReturnFirstRow("SELECT ProjectStatusId, TargetDirectory, TargetFileName FROM Project WHERE Id = " & CStr(projectId))
                Dim projectStatusId As Integer = CInt(dtRow(0))
                Dim targetDirectory As String = ""
                Dim targetFileName As String = ""
                If Not IsDBNull(dtRow(1)) Then targetDirectory = CStr(dtRow(1))
                If Not IsDBNull(dtRow(2)) Then targetFileName = CStr(dtRow(2))
                ' The directory and file name are joined by plain concatenation below, so the
                ' stored directory must end with a separator for the existence check to find the
                ' file.
                If projectStatusId = 3 OrElse projectStatusId = 4 Then
                    'The project has been converted
                    If File.Exists(targetDirectory & targetFileName) Then
                        'the converted project file exists
                        Dim frm As New frmAlreadyConverted
                        frm.ShowDialog()
                        ' Reads the choice from the form's shared Action; ConvertAgain falls
                        ' through to the status form, while the other two choices return after
                        ' restoring the normal cursor.
                        Select Case frmAlreadyConverted.Action
                            Case ActionList.ConvertAgain
                                'let it go through
                            Case ActionList.DontConvert
                                MouseNormal()
                                Return
                            Case ActionList.ShowPrevious
                                Dim frm2 As New frmProjectConversionResults(projectId, VisualStudioVersionEnum.Undetermined, InitialView.Notes)
                                frm2.Show()
                                MouseNormal()
                                Return
                        End Select
                    End If
                End If
            End If
            Dim csf As New frmCheckingStatus(projectId, fileName)
            csf.Show()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ConvertMultipleProjects()
        Try
            Dim frm As New frmOpenOrCreateProjectGroup
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub UnlockProgram()
        Try
            Dim frm As New frmEnterRegistrationCode
            frm.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Process.Start hands the text to the shell, so the registered browser or program opens it;
    ''' failures are ignored, as in StartFile.
    ''' </summary>
    Public Sub OpenWebPage(url As String)
        Try
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub BuyProgram()
        OpenWebPage("http://www.product-site.example/buy.htm")
    End Sub
    Public Sub LorneRexWebsite()
        OpenWebPage("http://www.product-site.example")
    End Sub

    Public Sub StartFile(ByVal fileName As String)
        Try
            System.Diagnostics.Process.Start(fileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Depth-first and parent-first: each child comes before its own descendants, then the next
    ''' sibling. A form holding a panel with a button gives panel, button; the starting control
    ''' itself is not included.
    ''' </summary>
    Public Function AllControls(c As Control) As List(Of Control)
        Dim r As New List(Of Control)
        For Each ctl As Control In c.Controls
            r.Add(ctl)
            For Each ctl2 As Control In AllControls(ctl)
                r.Add(ctl2)
            Next
        Next
        Return r
    End Function
    Public Function AllLabelsIn(c As Control) As List(Of Label)
        Dim r As New List(Of Label)
        For Each ctl As Control In AllControls(c)
            If TypeOf ctl Is Label Then
                r.Add(DirectCast(ctl, Label))
            End If
        Next
        Return r
    End Function
    ''' <summary>
    ''' Adds each Location up the parent chain, the top-level control's own Location included; a
    ''' button at X 10 in a panel at 20 on a form at 100 gives 130. Borders and title bar are not
    ''' added; AbsoluteY works the same way on Y.
    ''' </summary>
    Public Function AbsoluteX(c As Control) As Integer
        If c.Parent Is Nothing Then
            Return c.Location.X
        Else
            Return c.Location.X + AbsoluteX(c.Parent)
        End If
    End Function
    Public Function AbsoluteY(c As Control) As Integer
        If c.Parent Is Nothing Then
            Return c.Location.Y
        Else
            Return c.Location.Y + AbsoluteY(c.Parent)
        End If
    End Function
    ''' <summary>
    ''' Walks descendants depth-first, handling a control's children before the control, and sets
    ''' Text wherever the Tag matches a key after trimming and upper-casing both. The control passed
    ''' in is never matched itself; a later key that also matches overwrites the earlier one.
    ''' </summary>
    Public Sub PopulateFromRow(ctrl As Control, row As Hashtable)
        For Each c As Control In ctrl.Controls
            PopulateFromRow(c, row)
            For Each key As String In row.Keys
                If c.Tag IsNot Nothing AndAlso CStr(c.Tag).ToUpper.Trim = key.ToUpper.Trim Then
                    c.Text = CStr(row(key))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Replaces every "C#" in the caption with TargetLanguageName; the overloads below do the same
    ''' for parts that are not Control, and the panel overload changes both Description and Title.
    ''' </summary>
    Public Sub SetLanguageName(c As Control)
        c.Text = c.Text.Replace("C#", TargetLanguageName)
    End Sub
    Public Sub SetLanguageName(c As ToolBarButton)
        c.Text = c.Text.Replace("C#", TargetLanguageName)
    End Sub
    Public Sub SetLanguageName(c As ColumnHeader)
        c.Text = c.Text.Replace("C#", TargetLanguageName)
    End Sub
    Public Sub SetLanguageName(c As MenuItem)
        c.Text = c.Text.Replace("C#", TargetLanguageName)
    End Sub
    Public Sub SetLanguageName(c As HighlightPanel.HighlightPanel)
        c.Description = c.Description.Replace("C#", TargetLanguageName)
        c.Title = c.Title.Replace("C#", TargetLanguageName)
    End Sub
    Public ProblemTypeRows As Hashtable
    ''' <summary>
    ''' Keys each ProblemType row by its integer Id; when two rows share an Id, the first one read
    ''' is kept.
    ''' </summary>
    Public Function GetProblemTypes() As Hashtable
        Dim ht As New Hashtable
        For Each dataRow As DataRow In ExecSqlReturnDataRows("SELECT * FROM ProblemType")
            Dim id As Integer = CInt(dataRow("Id"))
            If Not ht.Contains(id) Then
                ht.Add(id, dataRow)
            End If
        Next
        Return ht
    End Function
    ''' <summary>
    ''' An Undetermined version is first worked out from the project file. When no usable Visual
    ''' Studio path is found, a setting picks between a notice form and opening the file through its
    ''' shell association.
    ''' </summary>
    Public Sub OpenVsProject(ByVal projectFileName As String, ByVal vsVersion As VisualStudioVersionEnum)
        Try
            If vsVersion = VisualStudioVersionEnum.Undetermined Then
                'grab the VS version we can handle from the file
                vsVersion = ProjectFileVersion(projectFileName)
            End If
            Dim vsLocation As String = VisualStudioPath(vsVersion)
            ' The devenv stand-in beside the program only builds: it has no IDE to open a project in.
            If vsLocation <> "" AndAlso vsLocation <> ApplicationStartupPath() & "devenv.exe" Then
                System.Diagnostics.Process.Start(vsLocation, """" & projectFileName & """")
            Else
                If ApplicationSettings.PromptIfVisualStudioNotFound Then
                    Dim frm As New frmVisualStudioNotFound
                    frm.Version = vsVersion
                    frm.ProjectFileName = projectFileName
                    frm.ShowDialog()
                Else
                    System.Diagnostics.Process.Start(projectFileName)
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Public Function GetExecutableDirectory() As String
        Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    End Function
    ''' <summary>
    ''' Two levels above the executable's folder, for example C:\code\app\bin gives C:\code;
    ''' DebugConversion finds the vbtocsexe project under this folder.
    ''' </summary>
    Public Function GetCodeRootDirectory() As String
        Return GetPathParent(GetPathParent(GetExecutableDirectory))
    End Function
    ''' <summary>
    ''' Directory.GetParent returns Nothing for a root such as C:\, so FullName then throws.
    ''' </summary>
    Public Function GetPathParent(ByVal dirName As String) As String
        Return Directory.GetParent(dirName).FullName
    End Function
    ''' <summary>
    ''' Stores the project id under the LastProjectId setting, then starts Visual Studio 2019 on the
    ''' vbtocsexe project with the Debug.StepInto command so it starts debugging at once.
    ''' </summary>
    Public Sub DebugConversion(ByVal projectId As Integer, ByVal projectFileName As String, ByVal vsVersion As VisualStudioVersionEnum)
        Dim codeDir As String = GetCodeRootDirectory()
        Dim exeProjectFileName As String = codeDir & "\vbtocsexe\vbtocsexe.vbproj"
        SaveSetting(AppName, "Settings", "LastProjectId", CStr(projectId))
        If VS2019Path = "" Then
            ' No Visual Studio here: the same notice as opening a project without it.
            Dim frm As New frmVisualStudioNotFound With {.Version = VisualStudioVersionEnum.VS2019, .ProjectFileName = exeProjectFileName}
            frm.ShowDialog()
            Exit Sub
        End If
        System.Diagnostics.Process.Start(VS2019Path, """" & exeProjectFileName & """ /Command Debug.StepInto")
    End Sub

    ''' <summary>
    ''' Builds SQL text, not a value; startPos is put in as written, so MidSql("Name", "3") gives
    ''' "mid$(Name, 3)" and a column or expression may be passed as well.
    ''' </summary>
    Public Function MidSql(ByVal expr As String, ByVal startPos As String) As String
        Return "mid$(" & expr & ", " & startPos & ")"
    End Function
    Public Sub OpenInNotepad(ByVal fileName As String)
        Try
            Shell("notepad " & fileName, AppWinStyle.NormalFocus)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the cursor back first so the message box is not shown under a wait cursor; if the box
    ''' itself fails, the error goes to the console and the call never throws.
    ''' </summary>
    Public Sub HandleException(ex As Exception)
        Try
            MouseNormal()
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "LorneRex Error")
        Catch ex2 As Exception
            Console.WriteLine(ex2.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Makes text as [h:]mm:ss from the Hours, Minutes and Seconds parts, so whole days are
    ''' dropped. 1 h 5 min 3 s gives 01:05:03; 5 min 3 s gives 05:03; 12 h 30 min 7 s gives
    ''' 12:30:07.
    ''' </summary>
    Public Function TimeSpanShortDescription(ts As TimeSpan) As String
        Dim s As String = ""
        ' This zero comes before any hours, so one-digit minutes also pad the hour field, as in
        ' 01:05:03.
        If ts.Minutes < 10 Then s = s & "0"
        If ts.Hours > 0 Then s = s & ts.Hours.ToString & ":"
        If ts.Hours > 0 AndAlso ts.Minutes < 10 Then s = s & "0"
        s = s & ts.Minutes.ToString & ":"
        If ts.Seconds < 10 Then s = s & "0"
        s = s & ts.Seconds.ToString
        Return s
    End Function
    ''' <summary>
    ''' Any failure gives an empty string, so callers such as ValidateKey cannot tell an empty reply
    ''' from a server that did not answer.
    ''' </summary>
    Public Function DownloadString(url As String) As String
        Try
            Dim wc As New WebClient
            Return wc.DownloadString(url)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the response as lines, without line endings; on any failure it returns whatever
    ''' lines were read before the error.
    ''' </summary>
    Public Function DownloadUrl(url As String) As List(Of String)
        Dim result As New List(Of String)
        Try
            Dim webClient As New WebClient()
            Dim stream As Stream = webClient.OpenRead(url)
            Dim sr As New StreamReader(stream)
            Dim line As String = ""
            ' The line read ahead is added only inside the loop or after it: "a\nb" adds "a" in
            ' the loop, then "b" once the stream has ended; an empty stream returns Nothing and
            ' adds nothing.
            line = sr.ReadLine
            Do While Not sr.EndOfStream
                result.Add(line)
                line = sr.ReadLine
            Loop
            If line IsNot Nothing Then result.Add(line)
            sr.Close()
            webClient.Dispose()
            stream.Close()
            Return result
        Catch ex As Exception
            Return result
        End Try
    End Function
    ''' <summary>
    ''' The low 8 bits carry a value from 0 to 255 and the higher bits carry the project id: 0x1234
    ''' gives paramData 0x34 (52) and projectId 0x12 (18). The shift keeps the sign, so a negative
    ''' lParam gives a negative id.
    ''' </summary>
    Public Sub ExtractMessageData(lParam As Integer, ByRef projectId As Integer, ByRef paramData As Integer)
        paramData = lParam And &HFF
        projectId = lParam >> 8
    End Sub
    Public Function ExtractParamDataFromMessage(lParam As Integer) As Integer
        Return lParam And &HFF
    End Function
    ''' <summary>
    ''' Swaps text for a number in one shared file, &lt;common data path&gt;&lt;processId&gt;.txt:
    ''' reads the request text, turns it into an assembly id, and writes the id over the same file;
    ''' ProvideProjectIdToProcess writes to that same name.
    ''' </summary>
    Public Sub ProvideRequestedAssemblyId(processId As Integer)
        Try
            Dim fileName As String = CommonApplicationDataPath() & CStr(processId) & ".txt"
            Dim assemblyId As Integer = GetAssemblyId(ReadFileToString(fileName))
            WriteIntToFile(fileName, assemblyId)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Public Sub ProvideProjectIdToProcess(processId As Integer, projectId As Integer)
        WriteIntToFile(CommonApplicationDataPath() & processId.ToString() & ".txt", projectId)
    End Sub
    ''' <summary>
    ''' Runs the SQL the other process left in its cache file; the file is deleted only after
    ''' ExecSql succeeds, so a failing statement leaves its file in place.
    ''' </summary>
    Public Sub RemoteExecuteSql(processId As Integer)
        Try
            Dim sqlFileName As String = CacheFileName(processId, "sql")
            Dim sr As New StreamReader(sqlFileName)
            Dim sql As String = sr.ReadToEnd
            sr.Close()
            ExecSql(sql)
            File.Delete(sqlFileName)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Like RemoteExecuteSql, but writes the resulting table to the process's "dt" cache file for
    ''' the caller to read back.
    ''' </summary>
    Public Sub RemoteExecuteSqlReturnDataTable(processId As Integer)
        Try
            Dim sqlFileName As String = CacheFileName(processId, "sql")
            Dim sr As New StreamReader(sqlFileName)
            Dim sql As String = sr.ReadToEnd
            sr.Close()
            Dim dt As DataTable = ExecSqlReturnDataTable(sql)
            ' DataTable.WriteXml needs a table name, and a fixed name lets the reader find the
            ' table again.
            dt.TableName = "dt"
            File.Delete(sqlFileName)
            sqlFileName = CacheFileName(processId, "dt")
            ' Writing the schema with the data lets the reader rebuild column types, not just text
            ' values.
            dt.WriteXml(sqlFileName, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Public Enum CompileResult
        [Success]
        [Fail]
        [Not_Compiled]
    End Enum
    ''' <summary>
    ''' A missing file means Not_Compiled, and so does a read error, after it is reported; otherwise
    ''' any text containing "0 failed" counts as Success and anything else as Fail.
    ''' </summary>
    Public Function CompileResultFromResultsFile(ByVal resultsFileName As String) As CompileResult
        Try
            If Not File.Exists(resultsFileName) Then Return CompileResult.Not_Compiled
            Dim sr As New StreamReader(resultsFileName)
            Dim contents As String = sr.ReadToEnd
            sr.Close()
            If InStr(contents, "0 failed") > 0 Then Return CompileResult.Success
            Return CompileResult.Fail
        Catch ex As Exception
            HandleException(ex)
            Return CompileResult.Not_Compiled
        End Try
    End Function
    ''' <summary>
    ''' Does nothing, so the caller carries on; IsDotNetFrameworkInstalledForVersion still returns
    ''' True after calling it.
    ''' </summary>
    Public Sub ShouldntGetHere()

    End Sub
    ''' <summary>
    ''' Sends EM_SETTABSTOPS with wParam 1, meaning one tab value passed by reference that sets a
    ''' stop at every multiple of it; Win32 reads the value in dialog template units.
    ''' </summary>
    Public Sub SetTextBoxTabStops(ByVal ctlTextBox As TextBox, ByVal NumberOfSpacesPerTab As Integer)
        Const EM_SETTABSTOPS = 203
        SendMessageA(ctlTextBox.Handle, EM_SETTABSTOPS, 1, NumberOfSpacesPerTab)
    End Sub
    Public Declare Function SendMessageA Lib "user32" (ByVal TBHandle As IntPtr, ByVal EM_SETTABSTOPS As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Boolean

    ''' <summary>
    ''' Measures the caption wrapped to the label's current width, with the height capped at 5000,
    ''' and rounds the result to an integer.
    ''' </summary>
    Public Function FindLabelHeight(ByVal label As Label) As Integer
        Dim caption As String = label.Text
        If caption.Trim = "" Then
            ' A blank caption is measured as "A", so a blank label gets one line's height rather
            ' than zero.
            caption = "A"
        End If
        With label
            'Get the font of the label  
            Dim labelFont As Font = .Font
            'Set the max width while retaining the height:  
            Dim MaxSize As New SizeF(.Width, 5000)

            'Call MeasureString using the font, caption and  
            'maximum size information from above.  
            Dim LabelSize As SizeF = Drawing.Graphics.FromHwnd(.Handle). _
                MeasureString(caption, labelFont, MaxSize)

            Return CInt(LabelSize.Height)
        End With
    End Function
    ''' <summary>
    ''' Returns the file's text or "" when it is missing. If the path does not exist, it tries one
    ''' replaced path, then a second replacement applied to that result: X\CS\Settings.cs becomes
    ''' X\CS\Properties\Settings.cs, and X\CS\My Project\A.cs becomes X\CS\Properties\A.cs.
    ''' </summary>
    Public Function ReadCodeFile(fileName As String) As String
        Try
            Dim fName As String = fileName
            If Not File.Exists(fName) Then
                fName = Replace(fName, "\CS\My Project\", "\CS\Properties\")
                If Not File.Exists(fName) Then
                    fName = Replace(fName, "\CS\", "\CS\Properties\")
                    If Not File.Exists(fName) Then
                        Return ""
                    End If
                End If
            End If
            Dim sr As New StreamReader(fName)
            Dim contents As String = sr.ReadToEnd
            sr.Close()
            Return contents
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Takes controls mixed with optional numbers: the first item must be a Control. Each later
    ''' visible control is placed under the last one placed, left edges lined up, with the gap taken
    ''' from the item just before it when that item is numeric, or 5 otherwise. (lbl, 10, txt, btn)
    ''' puts txt 10 below lbl and btn 5 below txt.
    ''' </summary>
    Public Sub VerticallyStack(ParamArray controlOrDistance() As Object)
        If controlOrDistance.Length = 0 Then Exit Sub

        Dim ctrl1 As Control = DirectCast(controlOrDistance(0), Control)

        For i As Integer = 0 To controlOrDistance.Length - 2
            If TypeOf controlOrDistance(i + 1) Is Control Then
                Dim ctrl2 As Control = DirectCast(controlOrDistance(i + 1), Control)
                If ctrl2.Visible Then
                    Dim distance As Integer
                    If IsNumeric(controlOrDistance(i)) Then
                        distance = CInt(controlOrDistance(i))
                    Else
                        distance = 5
                    End If
                    ctrl2.Top = ctrl1.Top + ctrl1.Height + distance
                    ctrl2.Left = ctrl1.Left
                    ' Hidden controls never become the anchor, so the next visible control stacks
                    ' under the last visible one; a number placed just before a hidden control is
                    ' not used.
                    ctrl1 = ctrl2
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces the list's contents with the given strings, in order; an exception is reported and
    ''' items added before it stay.
    ''' </summary>
    Public Sub LoadComboBox(cb As ComboBox, items() As String)
        Try
            cb.Items.Clear()
            For Each s As String In items
                cb.Items.Add(s)
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the widest node by measuring its text plus "XXX", adding Indent times (Level + 1) and
    ''' 30. A 100-pixel label at Level 1 with Indent 19 gives 100 + 38 + 30 = 168. A tree with no
    ''' nodes returns Integer.MinValue.
    ''' </summary>
    Public Function GetPreferredTreeviewWidth(tv As TreeView) As Integer
        Dim g As Drawing.Graphics = tv.CreateGraphics
        Dim maxWidth As Integer = Integer.MinValue
        For Each n As TreeNode In AllNodes(tv.Nodes)
            Dim sizef As Integer = CInt(g.MeasureString(n.Text & "XXX", tv.Font).Width + (tv.Indent * (n.Level + 1)) + 30)
            If sizef > maxWidth Then
                maxWidth = sizef
            End If
        Next
        Return maxWidth
    End Function
    ''' <summary>
    ''' Flattens a tree parent-first and depth-first, in the same order as AllControls.
    ''' </summary>
    Public Function AllNodes(nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim r As New List(Of TreeNode)
        For Each tn As TreeNode In nodes
            r.Add(tn)
            For Each t2 As TreeNode In AllNodes(tn.Nodes)
                r.Add(t2)
            Next
        Next
        Return r
    End Function
    ''' <summary>
    ''' Writes the differences for the two controls, then for each pair of their ancestors at the
    ''' same level, until either chain runs out; one text file covers the whole chain.
    ''' </summary>
    Public Sub CompareControls(c1 As Control, c2 As Control, fileName As String)
        Try
            Dim sw As New StreamWriter(fileName)
            CompareControls(c1, c2, sw)
            Dim parent1 As Control = c1.Parent
            Dim parent2 As Control = c2.Parent
            Do Until parent1 Is Nothing OrElse parent2 Is Nothing
                CompareControls(parent1, parent2, sw)
                parent1 = parent1.Parent
                parent2 = parent2.Parent
            Loop
            sw.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' For each public property of c1, looks up the property with the same name on c2 and compares
    ''' the ToString forms. A property c2 lacks, or a Nothing value, compares as "". Each difference
    ''' is written as one line: both names, the property, then both values, separated by commas.
    ''' </summary>
    Public Sub CompareControls(c1 As Control, c2 As Control, sw As StreamWriter)
        Try
            Dim t1 As Type = c1.GetType
            For Each p1 As System.Reflection.PropertyInfo In t1.GetProperties

                Dim propertyName As String = p1.Name
                Dim o1 As Object = p1.GetValue(c1, Nothing)
                Dim s1 As String = ""
                If o1 IsNot Nothing Then
                    s1 = o1.ToString
                End If
                Dim p2 As System.Reflection.PropertyInfo = c2.GetType.GetProperty(propertyName)
                Dim o2 As Object
                If p2 Is Nothing Then
                    o2 = Nothing
                Else
                    o2 = p2.GetValue(c2, Nothing)
                End If
                Dim s2 As String = ""
                If o2 IsNot Nothing Then
                    s2 = o2.ToString
                End If
                If s1 <> s2 Then
                    sw.WriteLine("{0},{1},{2},{3},{4}", c1.Name, c2.Name, propertyName, s1, s2)
                End If
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Public Function IsValidPath(ByVal pathString As String) As Boolean
        ' One trailing separator is dropped first so a folder path such as C:\dir\ is checked the
        ' same way as C:\dir; any exception while checking gives False.
        If Right(pathString, 1) = "\" OrElse Right(pathString, 1) = Path.DirectorySeparatorChar Then pathString = Left(pathString, pathString.Length - 1)
        Try
            If System.Text.RegularExpressions.Regex.IsMatch(pathString, "^(([a-zA-Z]:|\\)\\|/)?(((\.)|(\.\.)|([^\\/:\*\?""\|<>\. ](([^\\/:\*\?""\|<>\. ])|([^\\/:\*\?""\|<>]*[^\\/:\*\?""\|<>\. ]))?))[\\/])*[^\\/:\*\?""\|<>\. ](([^\\/:\*\?""\|<>\. ])|([^\\/:\*\?""\|<>]*[^\\/:\*\?""\|<>\. ]))?$") Then
                If Path.GetPathRoot(pathString).Length >= 248 Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns "" for a missing row or a DBNull cell, so callers never have to test for either.
    ''' </summary>
    Public Function GetString(row As DataRow, columnIndex As Integer) As String
        Try
            If row Is Nothing Then Return ""
            If row.IsNull(columnIndex) Then Return ""
            Return CStr(row(columnIndex))
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The project row is read before any delete so TargetDirectory is still known once the row is
    ''' gone. Rows that point to the project are removed before the project row itself. Folder and
    ''' file removal run only when asked for, and each failure is reported without stopping the
    ''' rest.
    ''' </summary>
    Public Sub DeleteProject(ByVal projectId As Integer, Optional ByVal removeTargetDirectory As Boolean = False, Optional ByVal removeXmlFiles As Boolean = False)
        'remove from Database
        Dim projectRow As Hashtable = GetRow("Project", projectId)
        ExecSql("delete from projectfile where projectid=" & CStr(projectId))
        ExecSql("delete from compilererror where projectid=" & CStr(projectId))
        ExecSql("delete from conversionnote where projectid=" & CStr(projectId))
        ExecSql("delete from problem where projectid=" & CStr(projectId))
        ExecSql("delete from projectgroupproject where projectid=" & CStr(projectId))
        ExecSql("delete from [file] where id in (select fileid from projectfile where projectid=" & CStr(projectId) & ")")
        ExecSql("delete from project where id=" & CStr(projectId))

        If removeTargetDirectory Then
            Dim targetDirectory As String = CStr(projectRow("TargetDirectory"))
            Try
                If Directory.Exists(targetDirectory) Then
                    Directory.Delete(targetDirectory, True)
                End If
            Catch ex As Exception
                HandleException(ex)
            End Try
        End If

        If removeXmlFiles Then
            ' The pattern matches names that begin with the id and an underscore in any subfolder:
            ' id 5 matches 5_notes.xml but not 15_notes.xml.
            For Each fileName As String In Directory.GetFiles(CommonApplicationDataPath, CStr(projectId) & "_*.xml", SearchOption.AllDirectories)
                Try
                    File.Delete(fileName)
                Catch ex As Exception
                    HandleException(ex)
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Asks the key server first; an empty reply counts as no server, and the key is then checked
    ''' locally with CheckKey. A "NEW" style also needs its code to parse as a date, written to dt;
    ''' when parsing fails the result is False.
    ''' </summary>
    Public Function ValidateKey(key As String, ByRef style As String, ByRef type As String, ByRef dt As DateTime) As Boolean
        'check with server first
        Dim result As Boolean = False
        ' The key server is a setting, by default this machine; where none answers, the key is
        ' checked here.
        Dim serverResult As String = DownloadString(GetSetting(AppName, "Settings", "KeyServerUrl", "http://localhost/CheckKey.aspx") & "?code=" & key)
        If serverResult = "" Then
            'can't reach server
            Dim code As String = ""
            result = CheckKey(key, style, type, code)
            If style.ToUpper = "NEW" Then
                Dim localResult As Boolean = False
                Try
                    dt = DateTime.ParseExact(code, "mmddyy", Globalization.CultureInfo.InvariantCulture)
                    localResult = True
                Catch
                End Try
                If Not localResult Then
                    result = False
                End If
            End If
            Return result
        End If
        ' A server reply must start with "1," or "0," and have at least four comma-separated
        ' fields: valid flag, style, type, code. A "0" reply still fills style and type but
        ' returns False; any other shape returns False.
        If serverResult.Trim Like "1,*" OrElse serverResult.Trim Like "0,*" Then
            Dim s() As String = Split(serverResult, ",")
            If s.Length > 3 Then
                If s(0) = "1" Then
                    result = True
                End If
                style = s(1).Trim
                type = s(2).Trim
                If style.ToUpper = "NEW" Then
                    Dim code As String = s(3).Trim
                    Dim localResult As Boolean = False
                    Try
                        dt = DateTime.ParseExact(code, "mmddyy", Globalization.CultureInfo.InvariantCulture)
                        localResult = True
                    Catch
                    End Try
                    If Not localResult Then
                        result = False
                    End If
                End If
                Return result
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Builds the documents folder path with exactly one separator and a fixed base name, stores it
    ''' in ApplicationSettings and returns it; "" means the path could not be made and nothing was
    ''' stored.
    ''' </summary>
    Public Function SetDiagnosticsBaseFileName() As String
        Try
            Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If Not folder.EndsWith(Path.DirectorySeparatorChar) Then folder &= Path.DirectorySeparatorChar
            Dim baseFileName As String = folder & "LorneRexDiag"
            ApplicationSettings.DiagnosticsBaseFileName = baseFileName
            Return baseFileName
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Runs the steps in order: build the project object, fill its keyword cache, find code
    ''' problems, and convert only when no critical problems were recorded. The object is also
    ''' handed back through m_project as soon as it is built, so after an exception the caller still
    ''' holds it even though Nothing is returned.
    ''' </summary>
    Public Function ConvertProject(projectId As Integer, ByRef m_project As VBProjectFile) As VBProjectFile
        Try
            Dim startTime As DateTime = Now
            m_project = New VBProjectFile(projectId, True)
            m_project.PopulateKeywordCache()
            m_project.FindVBCodeProblems()
            If Not HasCriticalProblems(projectId) Then
                m_project.DoConversion()
                ' Elapsed time is taken before the join below, so the stored seconds leave out any
                ' time spent waiting on the cross-reference thread.
                m_project.UpdateProjectConversionStats(Now.Subtract(startTime).TotalSeconds)
                ' Waits for the cross-reference thread so the returned project's data is complete
                ' before the caller uses it.
                If m_project.CrossReferenceFileThread IsNot Nothing Then m_project.CrossReferenceFileThread.Join()
            End If
            Return m_project
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function
End Module
