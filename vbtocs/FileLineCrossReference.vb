''' <summary>
''' Loads a saved pairing of VB and C# line numbers for one file and answers lookups in either
''' direction. The constructor fills two dictionaries from the cross-reference file. One is keyed by
''' VB line and lists its C# lines; the other is keyed by C# line and lists its VB lines, so a
''' lookup either way is one dictionary hit. A missing file leaves both maps empty, and each lookup
''' then returns a new empty list.
''' </summary>
Public Class FileLineCrossReference
    Public VBLines As Dictionary(Of Integer, List(Of Integer))
    Public CSLines As Dictionary(Of Integer, List(Of Integer))

    Public Sub New(ByVal fileId As Integer)
        VBLines = New Dictionary(Of Integer, List(Of Integer))
        CSLines = New Dictionary(Of Integer, List(Of Integer))

        ReadCrossReferenceFile(fileId)
    End Sub

    Private Sub ReadCrossReferenceFile(ByVal fileId As Integer)
        Try
            Dim file As String = LineCrossReferenceFileName(fileId)
            If Not System.IO.File.Exists(file) Then Exit Sub

            Dim sr As IO.StreamReader = New IO.StreamReader(file)
            Dim contents As String = sr.ReadToEnd()
            sr.Close()
            Dim lines() As String = Split(contents, vbNewLine)
            Dim vbLine As Integer
            Dim csLine As Integer
            Dim i As Integer
            For i = 0 To lines.Length - 1
                ' Each record is read as 'vbLine,csLine'; a line with any other number of commas,
                ' such as a trailing blank line, is skipped.
                Dim ids() As String = Split(lines(i), ",")
                If ids.Length = 2 Then
                    ' A non-numeric field makes CInt throw, which ends the whole read in the Catch
                    ' and keeps only the pairs read before it.
                    vbLine = CInt(ids(0))
                    csLine = CInt(ids(1))
                    If Not Me.VBLines.ContainsKey(vbLine) Then
                        Me.VBLines.Add(vbLine, New List(Of Integer))
                    End If
                    Me.VBLines(vbLine).Add(csLine)

                    If Not Me.CSLines.ContainsKey(csLine) Then
                        Me.CSLines.Add(csLine, New List(Of Integer))
                    End If
                    Me.CSLines(csLine).Add(vbLine)
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Function MatchingVBLines(ByVal csharpLineNbr As Integer) As List(Of Integer)
        ' On a hit the stored list itself is returned, so a caller that changes it changes the
        ' map.
        If Not Me.CSLines.ContainsKey(csharpLineNbr) Then Return New List(Of Integer)
        Return Me.CSLines(csharpLineNbr)
    End Function

    Public Function MatchingCSharpLines(ByVal vbLineNbr As Integer) As List(Of Integer)
        If Not Me.VBLines.ContainsKey(vbLineNbr) Then Return New List(Of Integer)
        Return Me.VBLines(vbLineNbr)
    End Function
End Class
