''' <summary>
''' Rebuilds a VBFile's line list by joining physical lines that end in a line continuation and
''' handing each complete line to the subclass's SplitLine, which may break it into several lines.
''' SplitLines records each join through SaveLineContinuation, keeps VBFile.OriginalLineNbr mapping
''' output line numbers to source line numbers, and replaces VBFile.m_Lines only after the whole
''' pass. Project and ProjectId reach the owning project through VBFile.
''' </summary>
Public MustInherit Class LineSplitter
    Inherits VBConverterObject

    Public VBFile As VBFile
    Protected SplitterState As LineSplitterState

    '*************************************************************************************
    'SplitLine
    '
    'Written On: 2/18/15
    '
    'Purpose: Split the passed line into multiple lines if necessary
    '*************************************************************************************
    Protected MustOverride Function SplitLine(ByVal line As String, ByVal nextLine As String) As ArrayList

    '*************************************************************************************
    'New
    '
    'Written On: 2/18/15
    '
    'Purpose: Create the object
    '*************************************************************************************
    Protected Sub New(ByVal vbFile As VBFile)

        Me.VBFile = vbFile

    End Sub

    '*************************************************************************************
    'Project
    '
    'Written On: 2/24/14
    '
    'Purpose: Return the project
    '*************************************************************************************
    Public Function Project() As VBProjectFile

        If VBFile Is Nothing Then
            Return Nothing
        ElseIf VBFile.Project Is Nothing Then
            Return Nothing
        End If

        Return VBFile.Project

    End Function

    '*************************************************************************************
    'ProjectId
    '
    'Written On: 2/24/14
    '
    'Purpose: Return the project id
    '*************************************************************************************
    Public Function ProjectId() As Integer

        Dim p As VBProjectFile

        p = Project()

        If p Is Nothing Then
            Return 0
        Else
            Return p.Id
        End If

    End Function

    '*************************************************************************************
    'SplitLines
    '
    'Written On: 2/10/15
    '
    'Purpose: Split the lines
    '*************************************************************************************
    Public Sub SplitLines()

        Dim lines As New ArrayList()
        Dim line As String = ""
        Dim newLine As String
        Dim lineNumber As Integer = 0
        Dim destLineNumber As Integer = 0
        Dim lNbr As Integer = 0
        Dim i As Integer
        Dim nextLine As String
        Dim a As ArrayList
        Dim s As String
        Dim hSort As Hashtable
        Dim key As Integer
        Dim keyItem As Integer

        ' lNbr is 1 when OriginalLineNbr already held entries; such a map is then shifted and
        ' re-pointed, while with 0 the map is built here with one entry per output line.
        If VBFile.OriginalLineNbr.Count > 0 Then
            lNbr = 1
        End If

        For i = 0 To VBFile.LinesCount - 1

            newLine = VBFile(i)
            nextLine = ""

            If i < VBFile.LinesCount - 1 Then
                nextLine = VBFile(i + 1)
            End If

            lineNumber = lineNumber + 1

            ' After a trailing '.', the next piece's leading spaces are dropped, so a member
            ' access split across a continuation rejoins as "obj.Member".
            If line.Length > 0 AndAlso Strings.Right(line, 1) = "." Then
                line = line + LTrim(newLine)
            Else
                line = line + newLine
            End If

            If IsContinuationLine(newLine) Then
                ' Removes the final character of the right-trimmed text, the underscore, but keeps
                ' the space before it: "x = a + _" becomes "x = a + ".
                line = Strings.Left(line, RTrim(line).Length - 1)
                'Save the the .??? construct beginning
                s = RTrim(line)
                If s.Length > 0 AndAlso Strings.Right(s, 1) = "." Then
                    line = s
                End If
                ' destLineNumber + 1 is the number the joined line will receive when emitted, and
                ' line.Length is the column where the next physical line's text begins.
                VBFile.SaveLineContinuation(destLineNumber + 1, line.Length)
            Else
                a = SplitLine(line, nextLine)

                If a.Count = 1 Then
                    'line was not split
                    destLineNumber = destLineNumber + 1
                    lines.Add(line)
                    If lNbr = 0 Then VBFile.OriginalLineNbr.Add(destLineNumber, lineNumber)
                    'keep track of the the original lines no
                    line = ""
                Else
                    '  Add a new hash table entry for each item in the 
                    '  arraylist "a".
                    If lNbr = 1 Then
                        hSort = New Hashtable
                        ' Entries after the current line move up by a.Count - 1 to make room for
                        ' the extra pieces, so a split into three moves key 5 to key 7; staging
                        ' them in hSort reads every old value before the overlapping keys are
                        ' overwritten.
                        For key = destLineNumber + 1 To VBFile.OriginalLineNbr.Count()
                            hSort.Add(key + a.Count() - 1, VBFile.OriginalLineNbr(key))
                        Next
                        For Each keyItem In hSort.Keys
                            If VBFile.OriginalLineNbr.ContainsKey(keyItem) Then
                                VBFile.OriginalLineNbr(keyItem) = hSort(keyItem)
                            Else
                                VBFile.OriginalLineNbr.Add(keyItem, hSort(keyItem))
                            End If
                        Next
                    End If

                    For Each s In a
                        destLineNumber = destLineNumber + 1
                        lines.Add(s)
                        If lNbr = 1 Then
                            If VBFile.OriginalLineNbr.ContainsKey(destLineNumber) Then
                                VBFile.OriginalLineNbr(destLineNumber) = VBFile.OriginalLineNbr(lineNumber)
                            Else
                                VBFile.OriginalLineNbr.Add(destLineNumber, VBFile.OriginalLineNbr(lineNumber))
                            End If
                        Else
                            VBFile.OriginalLineNbr.Add(destLineNumber, lineNumber)
                        End If
                    Next

                    ' Only with a prior map is lineNumber advanced by the extra pieces, keeping it
                    ' in step with the shifted numbering it is used as a key into above.
                    If lNbr = 1 Then lineNumber += a.Count() - 1
                    'if the current line was split into multiple lines then increment the line counter
                    line = ""
                End If
            End If
        Next

        VBFile.m_Lines = lines

    End Sub

    '*************************************************************************************
    'IsContinuationLine
    '
    'Written On: 2/16/15
    '
    'Purpose: Returns true if the passed line is a continuation line
    '*************************************************************************************
    Private Function IsContinuationLine(ByVal s As String) As Boolean

        Dim trimmed As String

        trimmed = s.Trim()

        If trimmed.Length = 0 Then
            Return False

        ElseIf Strings.Left(trimmed, 1) = "'" OrElse trimmed.ToUpper() Like "REM *" Then
            ' Comment lines, starting with an apostrophe or "REM ", never continue even if they
            ' end in " _"; other lines continue when they are a lone underscore or end with a
            ' space and underscore, so "a _" continues but "a_" does not.
            Return False

        ElseIf trimmed = "_" OrElse (trimmed.Length >= 2 AndAlso Strings.Right(trimmed, 2) = " _") Then
            Return True
        Else
            Return False

        End If

    End Function

End Class

Public MustInherit Class LineSplitterState

End Class
