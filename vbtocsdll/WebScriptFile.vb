''' <summary>
''' Wraps an in-memory VB script as a web file with the fixed names __scriptfile.vb and
''' __scriptfile.cs, so it can go through the normal file reading and conversion.
''' </summary>
Public NotInheritable Class WebScriptFile
    Inherits WebFile
    Public VBText As String
    Public ConvertedText As String

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Each script line is stored in m_Lines and also joined with newlines into VBText, which is
    ''' then trimmed. In VS2015 or later projects, string interpolation in VBText is then processed
    ''' before ReadFile runs.
    ''' </summary>
    Public Sub New(ByVal script As String())
        Me.New()
        FileName = "__scriptfile.vb"
        m_Lines = New ArrayList
        VBText = ""
        Dim x As String
        For Each x In script
            m_Lines.Add(x)
            VBText += x + vbNewLine
        Next
        VBText = VBText.Trim()
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
            ReplaceVBStringInterpolation(VBText, Nothing)
        End If
        ReadFile(False, "")
    End Sub
    Public OverLoads Overrides Function IsVBScriptFile() As Boolean
        Return True
    End Function

    Public Overrides Function CompleteTargetFileName() As String
        Return "__scriptfile.cs"
    End Function

    ''' <summary>
    ''' Reads the file named by CompleteTargetFileName into ConvertedText.
    ''' </summary>
    Public Sub WriteTargetLinesToConvertedText()
        ConvertedText = ReadFileToString(CompleteTargetFileName)
    End Sub

End Class
