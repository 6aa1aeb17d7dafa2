Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' A web page or control of the project (.aspx, .ascx, .master, ...). Its text is cut into
''' sections: markup, server script blocks and inline code. The VB of the script blocks is gathered
''' into one VBFile (vbFile), converted with the project and put back by ParseCSharpCode;
''' ConvertToTargetLanguage writes the page for C# (directives, script languages, the handler
''' attributes that replace Handles clauses).
''' </summary>
Public Class WebFile
    Inherits VBFileObject

    Private Const SectionMarker As String = "__WebFileSection "

    Private m_Project As VBProjectFile
    Private m_RelativeFileName As String
    Private m_VbFile As Global.vbtocs.VBFile
    Private m_CSharpParsed As Boolean
    Public IsLinkedFile As Boolean
    Public Sections As New List(Of WebFileSection)
    ''' <summary>
    ''' Upper-cased id of each server control to the attributes (OnClick="Button1_Click", ...) to add
    ''' to its tag.
    ''' </summary>
    Public ControlIds As New Hashtable

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' fileName is relative to the project folder; the file is read once Project is set.
    ''' </summary>
    Public Sub New(ByVal fileName As String)
        MyBase.New()
        m_RelativeFileName = fileName.Trim()
        Me.FileName = m_RelativeFileName
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal value As VBProjectFile)
            m_Project = value
            If value Is Nothing Then Return
            If m_Lines Is Nothing AndAlso m_RelativeFileName IsNot Nothing Then
                If InStr(m_RelativeFileName, ":\") > 0 OrElse Left(m_RelativeFileName, 1) = "\" Then
                    FileName = m_RelativeFileName
                Else
                    FileName = MakeFullFileName(value.Directory, m_RelativeFileName)
                End If
                ReadFile()
            End If
            RegisterScriptFile()
        End Set
    End Property

    ''' <summary>
    ''' The VB of the page's server script blocks, Nothing when it has none.
    ''' </summary>
    Public ReadOnly Property vbFile() As Global.vbtocs.VBFile
        Get
            Return m_VbFile
        End Get
    End Property

    ''' <summary>
    ''' Reads the file unless its lines are already there (script text), then cuts it into sections.
    ''' </summary>
    Public Overrides Sub ReadFile(Optional ByVal returnContents As Boolean = False, Optional ByRef contents As String = "")
        If m_Lines Is Nothing Then MyBase.ReadFile(returnContents, contents)
        If m_Lines Is Nothing Then m_Lines = New ArrayList
        Dim text As String = String.Join(vbCrLf, CType(m_Lines.ToArray(GetType(String)), String()))
        SplitIntoSections(text)
        FindServerControls()
        MakeScriptFile()
    End Sub

#Region "Sections"

    Private Sub SplitIntoSections(ByVal text As String)
        Sections = New List(Of WebFileSection)
        Dim scriptStart As New Regex("<script\b[^>]*\brunat\s*=\s*""?server""?[^>]*>", RegexOptions.IgnoreCase)
        Dim pos As Integer = 0
        Dim html As New StringBuilder
        While pos < text.Length
            Dim m As Match = scriptStart.Match(text, pos)
            Dim codeStart As Integer = text.IndexOf("<%", pos, StringComparison.Ordinal)
            Dim directive As Boolean = codeStart >= 0 AndAlso codeStart + 2 < text.Length AndAlso (text.Chars(codeStart + 2) = "@"c OrElse text.Chars(codeStart + 2) = "-"c)
            If m.Success AndAlso (codeStart < 0 OrElse m.Index < codeStart) Then
                ' <script runat="server"> ... </script>
                html.Append(text.Substring(pos, m.Index + m.Length - pos))
                Dim scriptEnd As Integer = text.IndexOf("</script", m.Index + m.Length, StringComparison.OrdinalIgnoreCase)
                If scriptEnd < 0 Then scriptEnd = text.Length
                AddSection(WebFileSectionType.HtmlStrings, html)
                Sections.Add(New WebFileSection(WebFileSectionType.Script, text.Substring(m.Index + m.Length, scriptEnd - m.Index - m.Length)))
                pos = scriptEnd
            ElseIf codeStart >= 0 Then
                Dim codeEnd As Integer = text.IndexOf("%>", codeStart + 2, StringComparison.Ordinal)
                If codeEnd < 0 Then codeEnd = text.Length - 2
                If directive Then
                    ' directives and server comments stay with the markup
                    html.Append(text.Substring(pos, codeEnd + 2 - pos))
                Else
                    html.Append(text.Substring(pos, codeStart + 2 - pos))
                    AddSection(WebFileSectionType.HtmlStrings, html)
                    Sections.Add(New WebFileSection(WebFileSectionType.InLineCode, text.Substring(codeStart + 2, codeEnd - codeStart - 2)))
                    html.Append("%>")
                End If
                pos = Math.Min(codeEnd + 2, text.Length)
            Else
                html.Append(text.Substring(pos))
                pos = text.Length
            End If
        End While
        AddSection(WebFileSectionType.HtmlStrings, html)
    End Sub

    Private Sub AddSection(ByVal sectionType As WebFileSectionType, ByVal sb As StringBuilder)
        If sb.Length = 0 Then Return
        Sections.Add(New WebFileSection(sectionType, sb.ToString))
        sb.Length = 0
    End Sub

    Private Shared ReadOnly ServerTag As New Regex("<[\w:]+\b[^>]*\brunat\s*=\s*""?server""?[^>]*>", RegexOptions.IgnoreCase)
    Private Shared ReadOnly IdAttribute As New Regex("\bid\s*=\s*""?([\w]+)""?", RegexOptions.IgnoreCase)

    Private Sub FindServerControls()
        ControlIds = New Hashtable
        For Each s As WebFileSection In Sections
            If s.SectionType <> WebFileSectionType.HtmlStrings Then Continue For
            For Each m As Match In ServerTag.Matches(s.vbCode)
                Dim idMatch As Match = IdAttribute.Match(m.Value)
                If idMatch.Success AndAlso Not ControlIds.ContainsKey(idMatch.Groups(1).Value.ToUpper) Then
                    ControlIds.Add(idMatch.Groups(1).Value.ToUpper, New ArrayList)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The script blocks in one VBFile, each after a marker comment that ParseCSharpCode finds
    ''' again in the C#.
    ''' </summary>
    Private Sub MakeScriptFile()
        m_VbFile = Nothing
        m_CSharpParsed = False
        Dim lines As New ArrayList
        For i As Integer = 0 To Sections.Count - 1
            If Sections(i).SectionType <> WebFileSectionType.Script Then Continue For
            lines.Add("' " & SectionMarker & i)
            lines.AddRange(Split(Sections(i).vbCode, vbCrLf))
        Next
        If lines.Count = 0 Then Return
        m_VbFile = New Global.vbtocs.VBFile()
        m_VbFile.FileName = FileName & ".script.vb"
        m_VbFile.m_Lines = lines
    End Sub

    ''' <summary>
    ''' Puts the script file among the project's files, so it is parsed and resolved with them.
    ''' </summary>
    Private Sub RegisterScriptFile()
        If m_VbFile Is Nothing OrElse m_Project Is Nothing Then Return
        m_VbFile.Project = m_Project
        m_VbFile.IsLinkedFile = IsLinkedFile
        If m_Project.IsVBScriptProject() Then Return
        m_VbFile.Id = ModDatabase.InsertOrFindFile(m_Project.Directory, m_RelativeFileName, m_RelativeFileName)
        Dim key As String = m_VbFile.FileNameWithoutDirectory.ToUpper
        If Not m_Project.VbFiles.Contains(key) Then m_Project.VbFiles.Add(key, m_VbFile)
    End Sub

    ''' <summary>
    ''' Gives each script section its C#: the lines after its marker up to the next marker.
    ''' </summary>
    Public Sub ParseCSharpCode(ByVal code As String)
        For Each s As WebFileSection In Sections
            s.csCode = Nothing
        Next
        ' lines before the first marker (usings) go to the first section
        Dim current As Integer = -1
        Dim pending As New StringBuilder
        For Each line As String In Split(code, vbCrLf)
            Dim p As Integer = line.IndexOf(SectionMarker, StringComparison.Ordinal)
            Dim n As Integer
            If p >= 0 AndAlso Integer.TryParse(line.Substring(p + SectionMarker.Length).Trim, n) AndAlso n >= 0 AndAlso n < Sections.Count Then
                If current >= 0 Then
                    Sections(current).csCode = pending.ToString
                    pending = New StringBuilder
                End If
                current = n
                Continue For
            End If
            pending.Append(line).Append(vbCrLf)
        Next
        If current >= 0 Then Sections(current).csCode = pending.ToString
        m_CSharpParsed = True
    End Sub

#End Region

#Region "Conversion"

    Public Overridable Function CompleteTargetFileName() As String
        If m_Project Is Nothing Then Return FileName
        Return m_Project.TargetDirectory & m_RelativeFileName
    End Function

    ''' <summary>
    ''' Writes the page for C# to CompleteTargetFileName: markup with its directives and handler
    ''' attributes, script blocks in C#, inline code as written.
    ''' </summary>
    Public Sub ConvertToTargetLanguage()
        Try
            If m_VbFile IsNot Nothing AndAlso Not m_CSharpParsed Then
                If Not m_VbFile.IsParsed Then m_VbFile.Parse()
                m_VbFile.ConvertToTargetLanguage()
                FormatCSharpLines(m_VbFile.TargetLines.Contents)
                m_VbFile.TargetLines.SetPrevNext()
                Dim code As New StringBuilder
                m_VbFile.WriteTargetLinesTo(code)
                ParseCSharpCode(code.ToString)
            End If
            Dim sb As New StringBuilder
            For Each s As WebFileSection In Sections
                Select Case s.SectionType
                    Case WebFileSectionType.HtmlStrings
                        sb.Append(ConvertMarkup(s.vbCode))
                    Case WebFileSectionType.Script
                        sb.Append(vbCrLf).Append(If(s.csCode, s.vbCode))
                    Case WebFileSectionType.InLineCode
                        sb.Append(s.vbCode)
                End Select
            Next
            Dim w As System.IO.StreamWriter = NewStreamWriter(CompleteTargetFileName(), m_Project)
            If w Is Nothing Then Return
            w.Write(sb.ToString)
            w.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Shared ReadOnly LanguageAttribute As New Regex("\blanguage\s*=\s*""?(vb|vbscript|visualbasic)""?", RegexOptions.IgnoreCase)
    Private Shared ReadOnly CodeFileAttribute As New Regex("\b(codefile|codebehind|src)\s*=\s*""([^""]*)\.vb""", RegexOptions.IgnoreCase)

    Private Function ConvertMarkup(ByVal html As String) As String
        Dim s As String = LanguageAttribute.Replace(html, "Language=""C#""")
        s = CodeFileAttribute.Replace(s, "$1=""$2.cs""")
        Return ServerTag.Replace(s, AddressOf AddHandlerAttributes)
    End Function

    Private Function AddHandlerAttributes(ByVal m As Match) As String
        Dim idMatch As Match = IdAttribute.Match(m.Value)
        If Not idMatch.Success OrElse Not ControlIds.ContainsKey(idMatch.Groups(1).Value.ToUpper) Then Return m.Value
        Dim attrs As ArrayList = CType(ControlIds(idMatch.Groups(1).Value.ToUpper), ArrayList)
        If attrs.Count = 0 Then Return m.Value
        Dim tag As String = m.Value
        Dim closeLen As Integer = If(tag.EndsWith("/>"), 2, 1)
        Return tag.Substring(0, tag.Length - closeLen).TrimEnd() & " " & String.Join(" ", CType(attrs.ToArray(GetType(String)), String())) & If(closeLen = 2, " />", ">")
    End Function

#End Region

End Class
