Imports System.Xml

''' <summary>
''' Reads a VB.Net project file without loading the project: the Visual Studio version it was
''' made with and the VB.Net source files it lists.
''' </summary>
Public Class VBProjectFileParser
    Public ProjectFileName As String
    Public VisualStudioVersion As VisualStudioVersionEnum = VisualStudioVersionEnum.Undetermined
    ''' <summary>
    ''' Keys are the names as the project file lists them (relative to the project folder unless
    ''' the file is linked); values are the full names.
    ''' </summary>
    Public VbFiles As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal projectFileName As String)
        Me.ProjectFileName = projectFileName
    End Sub

    Public Sub Parse()
        VisualStudioVersion = ProjectFileVersion(ProjectFileName)
        VbFiles.Clear()
        Dim doc As New XmlDocument
        doc.Load(ProjectFileName)
        Dim projectDirectory As String = IO.Path.GetDirectoryName(ProjectFileName)
        For Each item As ProjectFileItem In ExtractFileInfo(doc, VisualStudioVersion)
            If Not item.FileName.ToUpper Like "*.VB" OrElse VbFiles.ContainsKey(item.FileName) Then Continue For
            If item.IsLinkedFile Then
                VbFiles.Add(item.FileName, item.FileName)
            Else
                VbFiles.Add(item.FileName, projectDirectory & "\" & item.FileName)
            End If
        Next
    End Sub
End Class
