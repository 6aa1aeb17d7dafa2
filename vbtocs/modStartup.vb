''' <summary>
''' What the program sets up before its main window shows.
''' </summary>
Public Module modStartup

    ''' <summary>
    ''' Loads the settings and opens the database (InitializeDllData), reads the problem types,
    ''' sets the licence state from the settings and queues the command line: each argument is one
    ''' command, e.g. "OPEN:My List" then "CONVERT_ALL".
    ''' </summary>
    Public Sub StartProgram(ByVal commandLineArgs As IEnumerable(Of String))
        InitializeDllData()
        ' The converting screens look up each reported problem's severity here.
        ProblemTypeRows = GetProblemTypes()
        ' The converter processes send their messages to the forms through this listener.
        WindowMessages.StartMessageListener()

        ModCommon.IsTrialVersion = Not ApplicationSettings.Registered OrElse ApplicationSettings.IsExpiredSubscription

        Commands.Clear()
        For Each arg As String In commandLineArgs
            If arg.Trim <> "" Then Commands.Enqueue(New Command(arg))
        Next
        HasCommandLineArguments = Commands.Count > 0
    End Sub

End Module
