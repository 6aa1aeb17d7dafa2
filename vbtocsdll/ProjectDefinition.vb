''' <summary>
''' Describes one project entry parsed from a solution file line, taking the GUIDs, name and file
''' path from its quoted fields; IsVBProject then classifies the project by file extension.
''' </summary>
Public NotInheritable Class ProjectDefinition
    Public PackageGuid, ProjectName, ProjectFileName, ProjectGuid As String
    Public SolutionFile As SolutionFile

    Public Sub New()
		'*empty*
	End Sub
	Public Sub New(solutionFile As SolutionFile, solutionLine As String)
		MyClass.New
		Me.SolutionFile = solutionFile
		' Splitting on double quotes puts the quoted values at odd indices 1, 3, 5 and 7, and each
		' is read only if the line had enough quotes to reach it.
		Dim tokens() As String = Split(solutionLine, """")
		If UBound(tokens) > 0 Then PackageGuid = tokens(1)
		If UBound(tokens) > 2 Then ProjectName = tokens(3)
		If UBound(tokens) > 4 Then
            Dim filename As String = tokens(5)
            ' A localhost web URL is mapped onto the local web root; the 17-character prefix is
            ' dropped by taking the rest from character 18, and the forward slashes become
            ' backslashes.
            If filename Like "http://localhost/*" Then
                filename = "c:\inetpub\wwwroot\" & Mid(filename, 18)
                filename = Replace(filename, "/", "\")
            Else
                filename = IO.Path.Combine(Me.SolutionFile.Directory, filename.Replace("\"c, IO.Path.DirectorySeparatorChar))
            End If
            ProjectFileName = filename
        End If
		If UBound(tokens) > 6 Then ProjectGuid = tokens(7)
	End Sub
	Public Function IsVBProject() As Boolean
        ' ProjectFileName must be set first, which needs at least six quote-separated fields on
        ' the solution line; the upper-cased, trimmed name lets the extension checks ignore case.
        Dim projFileName As String = ProjectFileName.ToUpper().Trim()

        If projFileName Like "*.VBPROJ" OrElse projFileName Like "*.VBDPROJ" Then
            Return True
	    End If
	    Return False
	End Function


End Class
