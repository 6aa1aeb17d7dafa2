''' <summary>
''' Stands in a line for a multi-line lambda. Before the lines are split, the lambda's text is
''' cut out into its own VBFile and replaced by a "$_MLL&lt;n&gt;" marker; PhysicalLine puts this
''' token (the file's n-th) where the marker was. Value holds the lambda's VB text.
''' </summary>
Public NotInheritable Class MultiLineLambdaToken
    Inherits Token

    Public VbFile As VBFile
    Private m_Value As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal vbFile As VBFile, ByVal vbText As String)
        Me.VbFile = vbFile
        m_Value = vbText
    End Sub

    Public Overrides Function IsMultiLineLambdaToken() As Boolean
        Return True
    End Function

    Public Overrides Property Value As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            m_Value = value
        End Set
    End Property

    ''' <summary>
    ''' The lambda's lines converted in order, one C# line per CRLF-separated piece.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        If VbFile Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For Each top As LogicalLine In VbFile.LogicalLines.Contents
            For Each l As LogicalLine In top.AllLogicalLines.Contents
                Dim s As String = l.ToTargetLanguageComplete()
                If s = "" Then Continue For
                If sb.Length > 0 Then sb.Append(vbCrLf)
                sb.Append(s)
            Next
        Next
        Return sb.ToString
    End Function

End Class
