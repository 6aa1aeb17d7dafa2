''' <summary>
''' Holds one section of a web file: its section type, the VB source text, and a slot for the C#
''' code.
''' </summary>
Public Class WebFileSection
    Public SectionType As WebFileSectionType
    Public vbCode As String
    Public csCode As String

    Public Sub New(ByVal sectionTypeValue As WebFileSectionType, ByVal vbCode As String)
        SectionType = sectionTypeValue
        Me.vbCode = vbCode
    End Sub

End Class
