Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' Usage tracking: each event is appended as a line to a tracker file of its mode in the
''' program's data folder (tracker\Register.txt, tracker\Conversion.txt, ...). The files stay on
''' this machine; nothing is sent anywhere.
''' </summary>
Public Module Tracker

    Private ReadOnly m_Lock As New Object

    Public Function TrackerFileName(mode As TrackerMode) As String
        Return CommonApplicationDataPath() & "tracker" & Path.DirectorySeparatorChar & mode.ToString & ".txt"
    End Function

    ''' <summary>
    ''' Records an event: the time, the mode, the registration state and, for a project, its file
    ''' and line counts, with the cumulative line counters.
    ''' </summary>
    Public Sub WriteTrackerFiles(mode As TrackerMode, project As VBProjectFile)
        Dim parts As New List(Of String) From {
            Now.ToString("yyyy-MM-dd HH:mm:ss"), mode.ToString,
            If(ApplicationSettings.Registered, "Registered", "Trial"),
            ApplicationSettings.CumulativeVBLines.ToString, ApplicationSettings.CumulativeCSLines.ToString}
        If project IsNot Nothing Then
            parts.Add(project.FileName)
            parts.Add(project.NbrPhysicalLines().ToString)
            parts.Add(project.NbrTargetLines().ToString)
        End If
        Dim fileName As String = TrackerFileName(mode)
        SyncLock m_Lock
            CreateDirectoryIfNeeded(fileName)
            File.AppendAllText(fileName, String.Join(vbTab, parts) & vbCrLf)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Records a finished conversion.
    ''' </summary>
    Public Sub Converted(project As VBProjectFile)
        WriteTrackerFiles(TrackerMode.Conversion, project)
    End Sub

End Module
