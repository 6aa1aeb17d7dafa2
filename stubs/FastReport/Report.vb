' Stand-in for the FastReport reporting engine (FastReport.Report), which can't be had here.
' Written from its caller, ModPrintReports.PrintReport: Load reads a report template, RegisterData
' gives it a table under a name, SetParameterValue gives it the values its texts name in brackets,
' and Show lays the report out (title, texts, the template's columns of the registered rows,
' footer) and shows it in a preview window.
'
' A template is XML:
'   <Report>
'     <Title>[title]</Title>              one title line
'     <Text>Project: [projectName]</Text> any number of text lines, in order, around the table
'     <Table DataSource="printTable">     the rows of a registered table
'       <Column Name="File" Header="File Name" />   the columns to show, in order
'     </Table>
'     <Footer>[footer]</Footer>
'   </Report>
' "[name]" in a text is replaced by the parameter of that name. A column the registered table
' lacks is left out.
Imports System.Text

Namespace FastReport

    Public Class Report
        Implements IDisposable

        Private m_Template As XElement
        Private ReadOnly m_Data As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_Parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Reads a template; a missing or malformed file throws.</summary>
        Public Sub Load(fileName As String)
            m_Template = XDocument.Load(fileName).Root
        End Sub

        Public Sub RegisterData(data As DataTable, name As String)
            m_Data(name) = data
        End Sub

        Public Sub SetParameterValue(complexName As String, value As Object)
            m_Parameters(complexName) = value
        End Sub

        ''' <summary>Lays the report out and shows it in a preview window until that is closed.</summary>
        Public Sub Show()
            Dim pages = Prepare()
            Using preview As New Form
                preview.Text = "Preview - " & pages.Title
                preview.Size = New Size(900, 650)
                preview.StartPosition = FormStartPosition.CenterScreen
                Dim box As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .WordWrap = False,
                                             .ScrollBars = ScrollBars.Both, .Font = New Font(FontFamily.GenericMonospace, 9),
                                             .BackColor = Color.White, .Text = pages.Body}
                Dim title As New Label With {.Dock = DockStyle.Top, .Height = 36, .Text = pages.Title, .BackColor = Color.White,
                                             .Font = New Font(preview.Font.FontFamily, 14, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft}
                preview.Controls.Add(box)
                preview.Controls.Add(title)
                AddHandler preview.Shown, Sub() box.Select(0, 0)
                preview.ShowDialog()
            End Using
        End Sub

        ''' <summary>The laid-out report: its title, and everything after the title.</summary>
        Friend Class PreparedReport
            Public Title As String = ""
            Public Body As String = ""
        End Class

        Friend Function Prepare() As PreparedReport
            If m_Template Is Nothing Then Throw New InvalidOperationException("No report template is loaded.")
            Dim result As New PreparedReport
            Dim sb As New StringBuilder
            For Each element In m_Template.Elements()
                Select Case element.Name.LocalName
                    Case "Title"
                        result.Title = Expand(element.Value)
                    Case "Text"
                        sb.AppendLine(Expand(element.Value))
                    Case "Table"
                        sb.AppendLine()
                        LayOutTable(element, sb)
                        sb.AppendLine()
                    Case "Footer"
                        sb.AppendLine()
                        sb.AppendLine(Expand(element.Value))
                End Select
            Next
            result.Body = sb.ToString()
            Return result
        End Function

        Private Function Expand(text As String) As String
            Dim sb As New StringBuilder
            Dim i = 0
            Do While i < text.Length
                Dim open = text.IndexOf("["c, i)
                Dim close = If(open < 0, -1, text.IndexOf("]"c, open))
                If close < 0 Then
                    sb.Append(text, i, text.Length - i)
                    Exit Do
                End If
                sb.Append(text, i, open - i)
                Dim value As Object = Nothing
                If m_Parameters.TryGetValue(text.Substring(open + 1, close - open - 1), value) Then sb.Append(CellText(value))
                i = close + 1
            Loop
            Return sb.ToString()
        End Function

        Private Shared Function CellText(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString().Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ").Trim()
        End Function

        Private Sub LayOutTable(table As XElement, sb As StringBuilder)
            Dim data As DataTable = Nothing
            If Not m_Data.TryGetValue(CStr(table.Attribute("DataSource")), data) Then Exit Sub
            Dim names As New List(Of String)
            Dim headers As New List(Of String)
            For Each column In table.Elements("Column")
                Dim name = CStr(column.Attribute("Name"))
                If data.Columns.Contains(name) Then
                    names.Add(name)
                    headers.Add(If(CStr(column.Attribute("Header")), name))
                End If
            Next
            ' Each column is as wide as its widest cell, at most 60 characters.
            Dim widths = headers.Select(Function(h) h.Length).ToArray()
            Dim cells As New List(Of String())
            For Each row As DataRow In data.Rows
                Dim values = names.Select(Function(n) CellText(row(n))).ToArray()
                For c = 0 To values.Length - 1
                    If values(c).Length > 60 Then values(c) = values(c).Substring(0, 57) & "..."
                    widths(c) = Math.Max(widths(c), values(c).Length)
                Next
                cells.Add(values)
            Next
            AppendRow(sb, headers.ToArray(), widths)
            AppendRow(sb, widths.Select(Function(w) New String("-"c, w)).ToArray(), widths)
            For Each values In cells
                AppendRow(sb, values, widths)
            Next
            sb.AppendLine(data.Rows.Count & " row(s)")
        End Sub

        Private Shared Sub AppendRow(sb As StringBuilder, values As String(), widths As Integer())
            For c = 0 To values.Length - 1
                sb.Append(values(c).PadRight(widths(c)))
                If c < values.Length - 1 Then sb.Append("  ")
            Next
            sb.AppendLine()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Template = Nothing
            m_Data.Clear()
            m_Parameters.Clear()
        End Sub
    End Class

End Namespace
