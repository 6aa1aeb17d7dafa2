''' <summary>
''' The converter program. ModCommon.CallConverter starts it as "&lt;mode&gt; &lt;windowHandle&gt;
''' [&lt;projectId or ids, comma-separated&gt;]": "F" checks the project for problems, "R" converts
''' the projects it is handed, or with none asks the window for each next one. A multi-computer run
''' starts it as "M 0 &lt;computer&gt; &lt;runId&gt;": it takes the run's projects from the database.
''' Each conversion event goes to the window as its WndProc decodes it.
''' </summary>
Module ConverterProgram

    Private Const WM_CODE_EVENT As Integer = 23478
    Private Const WM_OBJECT1 As Integer = 23479
    Private Const WM_OBJECT1_CHAR As Integer = 23480
    Private Const WM_OBJECT2 As Integer = 23482
    Private Const WM_OBJECT2_CHAR As Integer = 23483
    Private Const WM_MESSAGE As Integer = 23485
    Private Const WM_MESSAGE_CHAR As Integer = 23486
    Private Const WM_EVENT_TYPE As Integer = 23488
    Private Const WM_PROJECTID As Integer = 23489
    Private Const WM_REQUEST_PROJECTID As Integer = 23491

    Private WindowHandle As IntPtr
    ''' <summary>The project being checked or converted; the window files its events under it.</summary>
    Private ProjectId As Integer
    Private RunId As Integer
    Private InsertingException As Boolean

    Sub Main(ByVal args() As String)
        Dim mode As String = args(0).ToUpper
        WindowHandle = New IntPtr(CInt(args(1)))

        InitializeDllData()
        ModCommon.IsTrialVersion = Not ApplicationSettings.Registered OrElse ApplicationSettings.IsExpiredSubscription
        If WindowHandle <> IntPtr.Zero Then
            ' The window runs this process's SQL (RemoteExecuteSql).
            ModOleDb.Handle = WindowHandle
            ModOleDb.ExecuteSqlRemotely = True
        End If

        Select Case mode
            Case "F"
                CheckProject(CInt(args(2)))
            Case "R"
                If args.Length > 2 Then
                    For Each id As String In args(2).Split(","c)
                        ConvertProject(CInt(id))
                    Next
                Else
                    Dim id As Integer = RequestProjectId()
                    Do While id <> 0
                        ConvertProject(id)
                        id = RequestProjectId()
                    Loop
                End If
            Case "M"
                ConvertRunProjects(args(2), CInt(args(3)))
        End Select
    End Sub

    Private Function OpenProject(ByVal id As Integer) As VBProjectFile
        ProjectId = id
        SendMessage(WindowHandle, WM_PROJECTID, 0, id)
        Dim project As New VBProjectFile(id, True)
        AddHandler project.ConversionEvent, AddressOf SendConversionEvent
        project.PopulateKeywordCache()
        Return project
    End Function

    Private Sub CheckProject(ByVal id As Integer)
        Try
            OpenProject(id).FindVBCodeProblems()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' As frmConverting converts in its own process: a project with critical problems is only
    ''' checked.
    ''' </summary>
    Private Sub ConvertProject(ByVal id As Integer)
        Try
            Dim st As Date = Now
            Dim project As VBProjectFile = OpenProject(id)
            project.FindVBCodeProblems()
            If Not HasCriticalProblems(id) Then
                project.DoConversion()
                project.UpdateProjectConversionStats(Now.Subtract(st).TotalSeconds)
                If project.CrossReferenceFileThread IsNot Nothing Then
                    project.CrossReferenceFileThread.Join()
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The window answers WM_REQUEST_PROJECTID by writing the next project id, 0 for none, to
    ''' &lt;process id&gt;.txt in the data folder.
    ''' </summary>
    Private Function RequestProjectId() As Integer
        Dim processId As Integer = Process.GetCurrentProcess.Id
        Dim fileName As String = CommonApplicationDataPath() & processId.ToString & ".txt"
        Try
            SendMessage(WindowHandle, WM_REQUEST_PROJECTID, 0, processId)
            Dim id As Integer = CInt(ReadFileToString(fileName).Trim)
            IO.File.Delete(fileName)
            Return id
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' A worker of a multi-computer run, as frmConversionClient hands out and finishes projects.
    ''' </summary>
    Private Sub ConvertRunProjects(ByVal computer As String, ByVal runId As Integer)
        ConverterProgram.RunId = runId
        Dim processId As Integer = Process.GetCurrentProcess.Id
        Do
            Dim id As Integer = 0
            Dim sSql As String = "select vsversion, COUNT(*) from dbo.mccproject " &
            "where status = 'not started' " &
            "group by vsversion order by COUNT(*) desc"
            Dim rows As DataRowCollection = ExecSqlReturnDataRows(sSql)
            If rows Is Nothing Then Exit Do
            For Each datarow As DataRow In rows
                ExecSql(String.Format("EXEC GetProjectIdToConvert {0},{1},{2},{3}", processId, SqlString(computer), runId, datarow.Item(0)))
                id = ExecSqlReturnFirstInt(String.Format("select top 1 projectid from mccassignedproject where mccrunid = {0} and machine = {1} and processid = {2}", runId, SqlString(computer), processId), Nothing)
                If id <> 0 Then Exit For
            Next
            If id = 0 Then Exit Do
            ConvertProject(id)
            ExecSql(String.Format("exec ProjectDoneConverting {0},{1}", runId, id))
        Loop
    End Sub

    ''' <summary>
    ''' Sends object1, object2 and the message one character per message after their start
    ''' messages, then the event type and the dispatch message, each keyed by the project id.
    ''' </summary>
    Private Sub SendConversionEvent(ByVal eventType As ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)
        If WindowHandle = IntPtr.Zero Then
            ' No window in a multi-computer run: its exceptions are recorded as frmConversionClient does.
            ' A failing insert raises an exception event of its own, which is not recorded again.
            If eventType = ConversionEventType.Exception AndAlso Not InsertingException Then
                InsertingException = True
                ExecSql(String.Format("exec insertmccexception {0},{1},{2}", RunId, ProjectId, SqlString(msg)))
                InsertingException = False
            End If
            Exit Sub
        End If
        ' The windows read a PctDone event's object2 as the converting process.
        If eventType = ConversionEventType.PctDone Then obj2 = Process.GetCurrentProcess.Id
        SendString(WM_OBJECT1, WM_OBJECT1_CHAR, obj1)
        SendString(WM_OBJECT2, WM_OBJECT2_CHAR, obj2)
        SendString(WM_MESSAGE, WM_MESSAGE_CHAR, msg)
        SendMessage(WindowHandle, WM_EVENT_TYPE, 0, (ProjectId << 8) Or CInt(eventType))
        SendMessage(WindowHandle, WM_CODE_EVENT, 0, ProjectId)
    End Sub

    ''' <summary>
    ''' The window rebuilds the text with Chr, so each character goes as its Asc code.
    ''' </summary>
    Private Sub SendString(ByVal startMsg As Integer, ByVal charMsg As Integer, ByVal value As Object)
        Dim text As String
        If value Is Nothing Then
            text = ""
        ElseIf TypeOf value Is IConvertible Then
            text = CStr(value)
        Else
            text = value.ToString
        End If
        SendMessage(WindowHandle, startMsg, 0, ProjectId)
        For Each c As Char In text
            SendMessage(WindowHandle, charMsg, 0, (ProjectId << 8) Or (Asc(c) And &HFF))
        Next
    End Sub

End Module
