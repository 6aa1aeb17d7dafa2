''' <summary>
''' Holds the ordered generated lines of a file in an ArrayList and keeps them consistent with their
''' VB logical lines. Lines are added one at a time or by splitting converted text on CRLF.
''' ReconvertLogicalLine and PackLines rebuild the list, after which SetPrevNext or Renumber restore
''' the links and line numbers that the other methods depend on. Renumber also records on each
''' logical line where its first target line sits.
''' </summary>
Public NotInheritable Class TargetLineCollection

    Private m_contents As ArrayList

    ''' <summary>
    ''' Created on first access, so an empty collection reports a count of zero instead of failing.
    ''' </summary>
    Public Property Contents As ArrayList
        Get
            If IsNothing(m_contents) Then
                m_contents = New ArrayList
            End If
            Return m_contents
        End Get
        Set(value As ArrayList)
            m_contents = value
        End Set
    End Property

    Default Public ReadOnly Property Item(i As Integer) As Object
        Get
            Return Contents(i)
        End Get
    End Property

   
    Public Function Last() As BasicTargetLine
        If Ubound() = -1 Then
            Return Nothing
        Else
            Return DirectCast(Contents(Ubound()), BasicTargetLine)
        End If
    End Function


    Public Function LastSignificantTargetLine() As BasicTargetLine
        Dim s As TargetLineType

        ' Scans from the end, skipping blank, comment and conditional-compilation lines by their
        ' stored classification; returns Nothing if only such lines remain.
        For i As Integer = ContentsCount() - 1 To 0 Step -1
            s = DirectCast(Contents(i), BasicTargetLine).LineClassification
            If s <> TargetLineType.BLANK AndAlso s <> TargetLineType.COMMENT AndAlso s <> TargetLineType.CONDITIONAL_COMPILATION Then Return DirectCast(Contents(i), BasicTargetLine)
        Next
        Return Nothing
    End Function

    Public Function Ubound() As Integer
        Return ContentsCount() - 1
    End Function

    Public Function ContentsCount() As Integer
        Return Contents.Count
    End Function

   
    Public Function First() As BasicTargetLine
        If ContentsCount() = 0 Then
            Return Nothing
        Else
            Return DirectCast(Contents(0), BasicTargetLine)
        End If
    End Function

    Public Sub Add(t As TargetLine)
        Contents.Add(t)
    End Sub

    Public Sub Add(text As String, Optional l As LogicalLine = Nothing)
        ' Each CRLF-separated piece becomes its own line tied to l, so two-line text yields two
        ' TargetLines; the TargetLine constructor also registers each one in l.TargetLines.
        Dim a() As String = Split(text, vbCrLf)
        For Each s As String In a
            Dim t As New TargetLine(s, l)
            t.Classify()
            Contents.Add(t)
        Next
    End Sub

    Public Function ReconvertLogicalLine(l As LogicalLine) As Boolean
        Try
            Dim tc As New TargetLineCollection
            Dim FoundLine As Boolean = False

            ' Rebuilds the list in order. The first line belonging to l is replaced by a fresh
            ' conversion made with IsReconverting set, and later lines of l are dropped except a
            ' "{" kept as plain text when l needs a brace after it. All other lines are copied
            ' through.
            For Each t2 As TargetLine In Contents
                If Not IsNothing(t2.LogicalLine) Then
                    If t2.LogicalLine Is l Then
                        If Not FoundLine Then
                            l.IsReconverting = True
                            tc.Add(l.ToTargetLanguage(""), l)
                            l.IsReconverting = False
                            FoundLine = True

                        ElseIf t2.Text = "{" AndAlso l.ShouldHaveBraceAfterLine Then
                            tc.Add(t2.Text)
                        End If
                    Else
                        tc.Add(t2)
                    End If
                Else
                    tc.Add(t2)
                End If
            Next t2

            ' The rebuilt list gets new links and numbering before it replaces the old contents.
            tc.SetPrevNext()
            Contents = tc.Contents

            Return FoundLine
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Sub CommentOutLines()
        For Each t As TargetLine In Contents
            t.CommentOutLine()
        Next
    End Sub

    Public Sub Renumber()
        Dim ndx As Integer
        Dim Line As LogicalLine

        ndx = 0
        Dim hash = New Hashtable()
        For Each t As TargetLine In Contents
            ndx += 1
            t.LineNumber = ndx
            Line = t.LogicalLine
            If Line IsNot Nothing Then
                If hash.ContainsKey(Line) Then
                    If ndx < CInt(hash(Line)) Then
                        hash(Line) = ndx
                    End If
                Else
                    hash.Add(Line, ndx)
                End If
            End If
        Next

        For Each l As LogicalLine In hash.Keys
            l.TargetLineNbr = CInt(hash(l))
        Next


    End Sub


    Public Sub SetPrevNext()
        ModCommon.SetPrevNext(Contents)
        Renumber()
    End Sub

    

    ''' <summary>
    ''' Pack lines together removing dead links.
    ''' </summary>
    Public Sub PackLines()
        Dim tc As New TargetLineCollection

        Dim t As TargetLine = CType(First(), TargetLine)
        ' Only lines still reachable through NextTargetLine from the first line are kept, so lines
        ' unlinked from the chain drop out.
        Do While Not IsNothing(t)
            tc.Add(t)
            t = CType(t.NextTargetLine, TargetLine)
        Loop

        Me.Contents = tc.Contents

        Me.Renumber()

        If t IsNot Nothing AndAlso t.LogicalLine IsNot Nothing Then


            Dim Line As VBFile = t.LogicalLine.File
            If Line IsNot Nothing Then
                For Each l As LogicalLine In Line.AllLogicalLines.Contents
                    l.TargetLines = Nothing
                Next
            End If

        End If
    End Sub

    Public Function LineNumberAfterReformatting(origLineNumber As Integer) As Integer
        For Each t As TargetLine In Contents
            For Each LineNbr As Integer In t.LineNumbersBeforeReformat
                If LineNbr = origLineNumber Then
                    Return t.LineNumber
                End If
            Next
        Next

        ' When no line recorded the original number, ShouldntGetHere is called and 0 is returned.
        ShouldntGetHere()
        Return 0
    End Function

    ''' <summary>
    ''' Count the number of times this error number has occurred.
    ''' </summary>
    ''' <returns></returns>
    Public Function ErrorNumberOccurences(ByVal errorCode As Integer) As Integer
        Dim ReturnValue = 0
        For Each t As TargetLine In Contents
            ' Sums each line's fix count for this error code.
            ReturnValue += t.Fixes.ErrorNumberOccurences(errorCode)
        Next
        Return ReturnValue
    End Function

End Class
