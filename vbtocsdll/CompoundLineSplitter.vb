''' <summary>
''' Splits a VB source line at its first statement-separating colon into two trimmed parts and
''' returns a one- or two-item ArrayList to the LineSplitter base. A character scan tracks whether
''' it is inside a string literal or a comment, so colons there are ignored. It also ignores colons
''' that follow a non-blank character, colons forming :=, and, unless SplitIfThen is set, colons
''' after a single-line If ... Then. A line with no usable colon, or whose remainder is empty or
''' only a comment, comes back unchanged as one item.
''' </summary>
Public NotInheritable Class CompoundLineSplitter
    Inherits LineSplitter
    ''' <summary>
    ''' Defaults to False, which keeps colons after a single-line If ... Then on one line so the
    ''' later statements stay under the If.
    ''' </summary>
    Public SplitIfThen As Boolean = False
    Public Sub New(vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub
    Private Function IsSplitLine(ByVal s As String) As Boolean
        ' InStr is 1-based and returns 0 when nothing is found, so any colon anywhere sends the
        ' line to the full scan, even one inside a string or comment.
        If InStr(s, ":") > 0 Then
            Return True
        End If
        Return False
    End Function
    Protected Overrides Function SplitLine(ByVal s As String, nextLine As String) As ArrayList
        If Not IsSplitLine(s) Then
            Return New ArrayList From {s}
        End If
        Dim c() As Char = s.ToCharArray()
        Dim inString As Boolean = False
        Dim inComment As Boolean = False
        Dim pos As Integer
        Dim first As String = Trim(s)
        Dim second As String = ""

        ' Exit For stops the scan at the first colon that passes every test below; a colon that
        ' fails a test is skipped and the scan goes on.
        For pos = 0 To UBound(c)
            Select Case c(pos)
                Case ":"c
                    If inString OrElse inComment Then
                        Continue For
                    End If
                    If pos > 0 Then
                        ' A colon right after a character other than a space or tab is not a
                        ' separator, as in a label like Start: or in a:=; a colon after text
                        ' ending in " Assembly" is also kept.
                        If Left(s, pos).TrimEnd() Like "* Assembly" OrElse c(pos - 1) <> " "c AndAlso c(pos - 1) <> vbTab.Chars(0) Then
                            Continue For
                        End If
                        If Not SplitIfThen Then
                            Dim z = Left(s, pos).Trim.ToUpper
                            ' Example: for If a Then b = 1 : c = 2 the upper-cased prefix IF A
                            ' THEN B = 1 matches both patterns, so the colon is skipped.
                            If z Like "IF *" AndAlso z Like "* THEN *" Then
                                Continue For
                            End If
                        End If
                    End If
                    ' A colon followed by = is the := of a named argument, not a separator.
                    If pos < UBound(c) AndAlso c(pos + 1) = "="c Then
                        Continue For
                    End If
                    ' The second part keeps any later colons in the line unchanged.
                    first = Trim(Left(s, pos))
                    second = Trim(Microsoft.VisualBasic.Right(s, s.Length - pos - 1))
                    Exit For
                Case "'"c
                    If inString Then
                        Continue For
                    End If
                    ' An apostrophe outside a string starts a comment, and every later colon is
                    ' ignored.
                    inComment = True

                    Continue For
                Case "R"c, "r"c
                    ' Rem starts a comment only when a space, a tab or the end of the line follows
                    ' it, so a word like Remove is left alone.
                    If pos + 2 <= UBound(c) AndAlso
                        (c(pos + 1) = "e"c OrElse c(pos + 1) = "E"c) AndAlso
                        (c(pos + 2) = "m"c OrElse c(pos + 2) = "M"c) Then
                    Else
                        Continue For
                    End If
                    If pos + 2 = UBound(c) Then
                        inComment = True

                        Continue For
                    End If
                    If c(pos + 3) = " "c OrElse
                            c(pos + 3) = vbTab.Chars(0) Then
                        inComment = True

                        Continue For
                    End If
                    Continue For
                ' A double quote falls through to the toggle below; inside a string a doubled
                ' quote "" is an escaped quote and is consumed as a pair without leaving the
                ' string.
                Case Chr(34)
                Case Else
                    Continue For
            End Select

            If inString Then
                If pos < UBound(c) AndAlso c(pos + 1) = Chr(34) Then
                    pos += 1
                Else
                    inString = False
                End If
            Else
                inString = True
            End If
        Next
        Dim result As New ArrayList
        ' Example: x = 1 : ' note gives the second part ' note, so the untrimmed original line is
        ' returned as the single item.
        If second = "" OrElse IsCommentLine(second) Then
            result.Add(s)
            Return result
        End If

        result.Add(first)
        result.Add(second)
        Return result
    End Function
    ''' <summary>
    ''' True for trimmed text that starts with an apostrophe or with REM in any letter case.
    ''' </summary>
    Private Function IsCommentLine(s As String) As Boolean
        Dim s1 As String = Trim(s)
        If Left(s1, 1) = "'" Then
            Return True
        ElseIf s1.Length > 2 AndAlso Left(s1, 3).ToUpper() = "REM" Then
            Return True
        End If
        Return False
    End Function
End Class
