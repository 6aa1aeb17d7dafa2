''' <summary>
''' Reads a solution file into its lines and builds a ProjectDefinition for each line that begins
''' with Project(". The other methods then answer questions from that state. Setting FileName also
''' sets Directory, and the constructor that takes a name trims it and reads the file at once. The
''' parameterless constructor leaves Lines and ProjectDefinitions as Nothing until ReadFile is
''' called. VSVersion checks the "# Visual Studio" comment lines first and uses the format-version
''' header only when none of them gives a known value.
''' </summary>
Public NotInheritable Class SolutionFile
    Private m_FileName As String

    Public Lines As ArrayList
    Public ProjectDefinitions As ArrayList
    Public Directory As String

    Public Sub New()
    End Sub
    Public Sub New(fileName As String)
        ' A Nothing name throws here, outside ReadFile's handler; the name is trimmed first so
        ' that Directory comes from the trimmed path.
        Me.FileName = fileName.Trim
        ReadFile()
    End Sub
    Public Sub ReadFile()
        ' Any failure is swallowed. Lines or ProjectDefinitions that were not yet set are then left
        ' as empty lists, so a later For Each over them still runs.
        Try
            Me.Lines = ReadFileToLines(Me.FileName, False, "")
            ' A new list is made on each read, but only after ReadFileToLines returns, so if that
            ' call fails the earlier definitions stay in place.
            ProjectDefinitions = New ArrayList
            For Each line As String In Lines
                ' Project(" is exactly nine characters, so a line must hold more than the prefix
                ' and must start with it, with no leading whitespace.
                If line.Length > 9 AndAlso Left(line, 9) = "Project(""" Then
                    ProjectDefinitions.Add(New ProjectDefinition(Me, line))
                End If
            Next
        Catch e As Exception
            If Me.Lines Is Nothing Then Me.Lines = New ArrayList
            If ProjectDefinitions Is Nothing Then ProjectDefinitions = New ArrayList
        End Try
    End Sub
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(Value As String)
            m_FileName = Value
            ' Directory is recomputed on every assignment to FileName.
            Directory = System.IO.Path.GetDirectoryName(m_FileName)
        End Set
    End Property
    ''' <summary>
    ''' Returns the project file names of the definitions flagged as VB projects, in file order, or
    ''' an empty list when none are found.
    ''' </summary>
    Public Function VBProjectFileNames() As ArrayList
        Dim lst As New ArrayList

        For Each pd As ProjectDefinition In ProjectDefinitions
            If pd.IsVBProject Then
                lst.Add(pd.ProjectFileName)
            End If
        Next

        Return lst
    End Function
    Public Function VSVersion() As VisualStudioVersionEnum
        For Each l As String In Lines
            ' In Like, # matches any digit, so it is bracketed to match a literal #.
            If l.Trim Like "[#] Visual Studio *" Then
                Select Case Replace(l, "# Visual Studio ", "").Trim
                    Case "2003"
                        Return VisualStudioVersionEnum.VS2003
                    Case "2005"
                        Return VisualStudioVersionEnum.VS2005
                    Case "2008"
                        Return VisualStudioVersionEnum.VS2008
                    Case "2010"
                        Return VisualStudioVersionEnum.VS2010
                    Case "11", "2012"
                        Return VisualStudioVersionEnum.VS2012
                    Case "2013"
                        Return VisualStudioVersionEnum.VS2013
                    Case "2015"
                        Return VisualStudioVersionEnum.VS2015
                    Case "15", "2017"
                        Return VisualStudioVersionEnum.VS2017
                    ' For example, "# Visual Studio Version 16" becomes "Version 16" after Replace
                    ' and Trim, which gives VS2019.
                    Case "16", "Version 16", "2019"
                        Return VisualStudioVersionEnum.VS2019
                End Select
            End If
        Next

        ' This second pass runs only when no comment line held a recognized value; for example,
        ' "Format Version 12.00" gives VS2012.
        For Each l As String In Lines
            If l.Trim Like "Microsoft Visual Studio Solution File, Format Version *" Then
                Select Case Replace(l, "Microsoft Visual Studio Solution File, Format Version ", "").Trim
                    Case "7.00"
                        Return VisualStudioVersionEnum.VS2003
                    Case "8.00"
                        Return VisualStudioVersionEnum.VS2003
                    Case "9.00"
                        Return VisualStudioVersionEnum.VS2005
                    Case "10.00"
                        Return VisualStudioVersionEnum.VS2008
                    Case "11.00"
                        Return VisualStudioVersionEnum.VS2010
                    Case "12.00"
                        Return VisualStudioVersionEnum.VS2012
                    Case "14.00"
                        Return VisualStudioVersionEnum.VS2015
                    Case "15.00"
                        Return VisualStudioVersionEnum.VS2017
                End Select
            End If
        Next

        ' Reached when neither pass matched, for instance with format 13.00 or 16.00, which have
        ' no case here.
        ShouldntGetHere()
        Return VisualStudioVersionEnum.Undetermined
    End Function
End Class
