''' <summary>
''' Tracks how far a project conversion has got as a weighted sum over numbered tasks and reports it
''' through the project's PctDone conversion event. Weights are read at construction from a file
''' under the application startup path, one number per line, and a default file is written if none
''' can be opened. Callers start tasks in order with StartFirstTask and StartNextTask, update the
''' current task's fraction, then call EndTask, which records each task's elapsed ticks.
''' SaveNewTaskWeights writes those ticks back so the next run weights tasks by how long they took.
''' </summary>
Public NotInheritable Class ProjectPctDoneComputer
    Inherits VBConverterObject

    Public TaskWeights As ArrayList
	Public TaskPctDone As ArrayList
	Public CurrentTaskStartTime As Date
	Public NewTaskWeights As ArrayList
    Dim m_CurrentTaskNbr As Integer = -1
    Public Property CurrentTaskNbr As Integer
		Get
			Return m_CurrentTaskNbr
		End Get
		Set(value As Integer)
			m_CurrentTaskNbr = value
			' A task number past the loaded weights appends one default weight of 10, so indexing
			' by the current task stays in range; since only one entry is added per set, task
			' numbers must grow one at a time.
			If value > TaskWeights.Count - 1 Then
				TaskWeights.Add(10)
				TaskPctDone.Add(0)
				NewTaskWeights.Add(0)
			End If
		End Set
	End Property
	Public StartTime As Date
	Public Project As VBProjectFile
	Public FileName As String
    Private Const DEFAULT_FILE_NAME = "prjweights.txt"
    Private _lastTime As Date = Now

    Public Sub New(project As VBProjectFile, Optional fileName As String = DEFAULT_FILE_NAME)
        MyBase.new()

        Me.FileName = fileName
		Me.Project = project
		LoadTaskWeights()
	End Sub

	Private Sub LoadTaskWeights()
		TaskWeights = New ArrayList
		TaskPctDone = New ArrayList
		NewTaskWeights = New ArrayList
        ' Only done for .net conversions
        If Not Project.IsVBScriptProject() Then
            Dim txtRdr As IO.StreamReader

            Try
                txtRdr = New IO.StreamReader(ModCommon.ApplicationStartupPath & FileName)
            Catch ex As Exception
                ' If the weights file cannot be opened, a default of 21 lines each holding 20 is
                ' written and reopened; if that fails too, the method returns with empty lists.
                Try
                    Dim txtWr As New IO.StreamWriter(ModCommon.ApplicationStartupPath & FileName)
                    For I = 0 To 20
                        txtWr.WriteLine("20")
                    Next
                    txtWr.Close()
                    txtRdr = New IO.StreamReader(ModCommon.ApplicationStartupPath & FileName)
                Catch ex2 As Exception
                    Return
                End Try
            End Try
            Dim taskWght As String = txtRdr.ReadToEnd
            txtRdr.Close()
            ' Only lines that parse as numbers become tasks, so blank lines such as the one after
            ' a trailing newline are skipped, and each task starts at zero done.
            Dim lines() As String = Split(taskWght, vbCrLf)
            For Each taskWght In lines
                If IsNumeric(taskWght) Then
                    TaskWeights.Add(CDbl(taskWght))
                    TaskPctDone.Add(0.0)
                    NewTaskWeights.Add(0)
                End If
            Next
        End If
    End Sub

	Public Sub StartTask(taskNbr As Integer)
		' Starting task 0 also resets the overall start time used by ElapsedTime and
		' RemainingTime.
		If taskNbr = 0 Then StartTime = Now
		Me.CurrentTaskNbr = taskNbr
		TaskPctDone(CurrentTaskNbr) = 0.0
		CurrentTaskStartTime = Now
		RaisePctDoneEvent()
	End Sub

	Public Function ElapsedTime() As TimeSpan
		Return New TimeSpan(Now.Ticks - StartTime.Ticks)
	End Function

	Public Function RemainingTime() As TimeSpan
		Dim percentDone As Double = ComputePctDone()
		If percentDone = 0 Then
			Return New TimeSpan
		End If
		' Remaining time extrapolates from elapsed time, e.g. 30 s elapsed at 0.25 done gives 30 ×
		' 0.75 / 0.25 = 90 s; zero progress returns an empty span rather than dividing by zero.
		Dim remAmount As Long = CLng((Now.Ticks - StartTime.Ticks) * (1 - percentDone) / percentDone)
		Return New TimeSpan(remAmount)
	End Function

	Public Sub StartNextTask()
		StartTask(Me.CurrentTaskNbr + 1)
	End Sub

	Public Sub StartFirstTask()
		StartTask(0)
	End Sub

	Public Sub EndTask()
		' The task's elapsed ticks become its new weight, and SaveNewTaskWeights later writes them
		' out.
		NewTaskWeights(CurrentTaskNbr) = Now.Ticks - CurrentTaskStartTime.Ticks
		TaskPctDone(CurrentTaskNbr) = 1.0
		RaisePctDoneEvent()
	End Sub

	Private Sub RaisePctDoneEvent()
		Dim intervalBase As Double = 0.25
		If Me.Project IsNot Nothing AndAlso Me.Project.MultiProjectConversion Then intervalBase = 1
		' only raise this event every 0.25 seconds - every second for multi-project conversions
		If Now.Subtract(_lastTime).TotalSeconds < intervalBase Then Return
        If Me.Project IsNot Nothing Then
            Me.Project.RaiseConversionEvent(ConversionEventType.PctDone, ComputePctDone(), Nothing, "")
            ' The timestamp moves only when an event is actually raised, so suppressed updates
            ' don't push back the next allowed one.
            _lastTime = Now
        End If

    End Sub
    Dim _lastPctDone As Date = Now

    Public Sub SetCurrentTaskPctDone(pctDone As Double)
		TaskPctDone(CurrentTaskNbr) = pctDone
		RaisePctDoneEvent()
	End Sub
    Public Sub SetCurrentTaskPctDone(current As Integer, total As Integer)
        If Me.Project Is Nothing OrElse Not Me.Project.IsVBScriptProject() Then
            ' This overload has its own half-second throttle and does nothing for VBScript
            ' projects; e.g. current 3 of total 12 stores 0.25.
            If Now.Subtract(_lastPctDone).TotalSeconds <= 0.5 Then Return
            TaskPctDone(CurrentTaskNbr) = current / total
            RaisePctDoneEvent()
            _lastPctDone = Now
        End If

    End Sub

    ''' <summary>
    ''' Each task's fraction is clamped to 0..1 and weighted, e.g. weights 10 and 30 with fractions
    ''' 1 and 0.5 give (10 + 15) / 40 = 0.625.
    ''' </summary>
    Private Function ComputePctDone() As Double
        Dim partialPctDone As Double = 0
        Dim totalWeight As Double = 0
        Dim I As Integer
        Dim taskPercentage As Double
        For I = 0 To TaskWeights.Count - 1
            taskPercentage = TaskPctDone(I)
            If taskPercentage < 0 Then
                taskPercentage = 0
            ElseIf taskPercentage > 1 Then
                taskPercentage = 1
            End If
            partialPctDone = partialPctDone + (TaskWeights(I) * taskPercentage)
            totalWeight = totalWeight + TaskWeights(I)
        Next
        Return partialPctDone / totalWeight
    End Function


    ''' <summary>
    ''' Writes one line per task from 0 through the current task, replacing the startup file, and
    ''' ignores any I/O error; tasks never ended write 0, and on the next run tasks beyond the saved
    ''' lines get the default weight of 10 from the CurrentTaskNbr setter.
    ''' </summary>
    Public Sub SaveNewTaskWeights()
        Try
            Dim txtWr As New IO.StreamWriter(ModCommon.ApplicationStartupPath & FileName)
            For w = 0 To Me.CurrentTaskNbr
                txtWr.WriteLine(NewTaskWeights(w).ToString)
            Next
            txtWr.Close()
        Catch ex As Exception

        End Try

    End Sub
End Class
