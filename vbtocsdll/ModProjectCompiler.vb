''' <summary>
''' Starting a Visual Studio build of a project from the command line.
''' </summary>
Public Module ModProjectCompiler

    ''' <summary>
    ''' A process (not started) that rebuilds projectFileName in the configuration with the
    ''' Visual Studio of that version, writing the build output to the project's compiler results
    ''' file, which is returned in resultsFileName. Nothing when that Visual Studio isn't installed.
    ''' </summary>
    Public Function CreateProjectCompileProcess(ByVal projectFileName As String, ByVal version As VisualStudioVersionEnum, ByVal projectId As Integer, ByVal targetDirectory As String, ByRef resultsFileName As String, ByVal configuration As String) As Process
        Dim devenv As String = VisualStudioPath(version)
        If devenv = "" Then Return Nothing

        resultsFileName = CompilerResultsFileName(projectId)
        CreateDirectoryIfNeeded(resultsFileName)
        DeleteFile(resultsFileName)

        Dim psi As New ProcessStartInfo(devenv, """" & projectFileName & """ /rebuild """ & configuration & """ /out """ & resultsFileName & """")
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        If targetDirectory <> "" AndAlso IO.Directory.Exists(targetDirectory) Then
            psi.WorkingDirectory = targetDirectory
        End If

        Dim p As New Process
        p.StartInfo = psi
        Return p
    End Function

End Module
