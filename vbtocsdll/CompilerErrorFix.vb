''' <summary>
''' Holds one fix record, which pairs a C# compiler error with the target text before and after the
''' fix and the counts of used and available lines. ExportLine joins these into one comma-separated
''' record in a fixed order. That order is error number, file name, line, error text, column, text
''' before, text after, used lines, available lines and fix method name. The error text and both
''' texts pass through StripWhitespace first. ExportLine and Update both read through CompilerError,
''' so it must be set before either is called. Update hands the record back to its error through
''' UpdateFrom.
''' </summary>
Public NotInheritable Class CompilerErrorFix
    Inherits VBConverterObject

    Private m_CompilerError As CSharpCompilerError
    Private m_TextBefore As String
    Private m_TextAfter As String
    Private m_NbrUsedLines As Integer
    Private m_NbrAvailableLines As Integer

    Public Sub New()
        MyBase.New()
    End Sub
    Public Property NbrUsedLines() As Integer
        Get
            Return m_NbrUsedLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrUsedLines = Value
        End Set
    End Property
    Public Property NbrAvailableLines() As Integer
        Get
            Return m_NbrAvailableLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrAvailableLines = Value
        End Set
    End Property
    Public Property CompilerError() As CSharpCompilerError
        Get
            Return m_CompilerError
        End Get
        Set(ByVal Value As CSharpCompilerError)
            m_CompilerError = Value
        End Set
    End Property
    Public Property TextBefore() As String
        Get
            Return m_TextBefore
        End Get
        Set(ByVal Value As String)
            m_TextBefore = Value
        End Set
    End Property
    Public Property TextAfter() As String
        Get
            Return m_TextAfter
        End Get
        Set(ByVal Value As String)
            m_TextAfter = Value
        End Set
    End Property
    Public Function ExportLine() As String
        Return CompilerError.CompilerError.ErrorNumber _
            & "," & CompilerError.CompilerError.FileName _
            & "," & CompilerError.CompilerError.Line _
            & "," & StripWhitespace(CompilerError.CompilerError.ErrorText) _
            & "," & CompilerError.CompilerError.Column _
            & "," & StripWhitespace(TextBefore) _
            & "," & StripWhitespace(TextAfter) _
            & "," & NbrUsedLines _
            & "," & NbrAvailableLines _
            & "," & CompilerError.FixMethod.ToString
    End Function
    Public Sub Update()
        CompilerError.UpdateFrom(Me)
    End Sub
End Class
