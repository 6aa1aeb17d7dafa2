''' <summary>
''' The text of a multi-line lambda, cut out of its file into a file of its own so that its lines
''' are parsed and converted like any other. Lambdas nested in its body are cut out in turn.
''' </summary>
Public NotInheritable Class MllVbFile
    Inherits VBFile

    Public ParentFile As VBFile

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal vbText As String, ByVal parentFile As VBFile)
        MyBase.New()
        Me.ParentFile = parentFile
        If parentFile IsNot Nothing Then
            Project = parentFile.Project
            If parentFile.FileName IsNot Nothing Then FileName = parentFile.FileName
            Id = parentFile.Id
        End If
        Dim lines() As String = Split(vbText, vbCrLf)
        m_Lines = New ArrayList
        m_Lines.Add(lines(0))
        If lines.Length > 2 Then
            Dim body As String = String.Join(vbCrLf, lines, 1, lines.Length - 2)
            ReplaceMultiLineLambdasWithTokens(body)
            m_Lines.AddRange(Split(body, vbCrLf))
        End If
        If lines.Length > 1 Then m_Lines.Add(lines(lines.Length - 1))
    End Sub

    Public Overrides Function IsMllVBFile() As Boolean
        Return True
    End Function

End Class
