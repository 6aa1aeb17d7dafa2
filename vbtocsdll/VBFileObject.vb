''' <summary>
''' Holds one source file's path and its lines, read into m_Lines when the file is loaded. Setting
''' FileName also derives Directory and FileNameWithoutDirectory, so these three always change
''' together. The loading constructor sets FileName before calling ReadFile, because ReadFile reads
''' from FileName. The Lines indexer, Item and LinesCount all work on m_Lines, which the
''' parameterless constructor leaves unset until ReadFile runs.
''' </summary>
Public MustInherit Class VBFileObject
    Inherits VBConverterObject
    Private m_FileName As String
    Public m_Lines As ArrayList
    Public Directory As String
    Protected LoadKeywordCache As Boolean
    Public FileContents As String
    Public FileNameWithoutDirectory As String

    Protected Sub New()
    End Sub

    Protected Sub New(fileName As String, Optional ByVal loadKeywordCache As Boolean = True, Optional ByVal ReadFileContents As Boolean = False)
        ' The flag is stored first so the overridable FileName setter and ReadFile can already see
        ' it.
        Me.LoadKeywordCache = loadKeywordCache
        Me.FileName = fileName.Trim()
        ' FileContents is passed by reference, so ReadFileToLines can store the file's text there.
        ReadFile(ReadFileContents, FileContents)
    End Sub

    Public Overrides Function ToString() As String
        Return FileName
    End Function

    Public Overridable Property FileName As String
        Get
            Return Me.m_FileName
        End Get
        Set
            Me.m_FileName = value
            ' For "C:\src\Form1.vb" this gives "C:\src".
            Me.Directory = System.IO.Path.GetDirectoryName(Me.m_FileName)
            Me.SetFileNameWithoutDirectory()
        End Set
    End Property

    Public Overridable Sub ReadFile(Optional ByVal returnContents As Boolean = False, Optional ByRef contents As String = "")
        m_Lines = ReadFileToLines(FileName, returnContents, contents)
    End Sub

    Default Public Property Lines(ByVal i As Integer) As String
        Get
            ' This throws if m_Lines was never filled or if i is outside 0 to LinesCount() - 1.
            Return CType(Me.m_Lines.Item(i), String)
        End Get
        Set
            Me.m_Lines(i) = value
        End Set
    End Property

    Public Function Item(ByVal i As Integer) As String
        Return Lines(i)
    End Function

    Public Function LinesCount() As Integer
        Return Me.m_Lines.Count
    End Function

    Public Sub SetFileNameWithoutDirectory()
        ' Splits on either separator: "C:\src\Form1.vb" gives "Form1.vb", and a name without one
        ' is returned whole.
        Dim arr As String() = Split(Replace(Me.FileName, "/", "\"), "\")
        Me.FileNameWithoutDirectory = arr(UBound(arr))
    End Sub
End Class
