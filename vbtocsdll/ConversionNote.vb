''' <summary>
''' Store relevant information about an item in that the tool runs into that may need attention for potential errors in the final output. A note is generated when just such an item is encountered through the conversion process. Each one of these notes contains detail about the situation and the location so that the individual item can be reviewed when looking to improve the tool. In many cases, the note will be applied again for subsequent runs of the tool, then finally removed when the conversion item is identified to have produced the correct code.
''' </summary>
Public Class ConversionNote

    Public FileId As Integer
    Public ProjectId As Integer
    Public LineNbr As Integer
    Public BeforeLineText As String
    Public AfterLineText As String
    Public VBLineNbr As Integer
    Public VBLineText As String
    Public UpdateAfterFix As Boolean
    ''' <summary>
    ''' Saved as its integer value, so renumbering the enumeration changes what stored notes mean.
    ''' </summary>
    Public ConversionNoteTypeId As ModConversionNoteType.ConversionNoteType

    Public Sub New(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, ByVal fileId As Integer, ByVal projectId As Integer, ByVal lineNbr As Integer, ByVal beforeLineText As String, ByVal afterLineText As String, ByVal vbLineNbr As Integer, ByVal vbLineText As String, ByVal updateAfterFix As Boolean)

        Me.ConversionNoteTypeId = conversionNoteTypeId
        Me.FileId = fileId
        Me.ProjectId = projectId
        Me.LineNbr = lineNbr
        Me.BeforeLineText = beforeLineText
        Me.AfterLineText = afterLineText
        Me.VBLineNbr = vbLineNbr
        Me.VBLineText = vbLineText
        Me.UpdateAfterFix = updateAfterFix

    End Sub
    ''' <summary>
    ''' Replaces Nothing texts with empty strings on this object itself, so callers see that change
    ''' after a reported insert.
    ''' </summary>
    Public Sub Insert()

        Try
            ' Checked first, so an unreported note type never reaches the database and its texts
            ' stay Nothing.
            If ModDatabase.ShouldReportNote(Me.ConversionNoteTypeId) = False Then Exit Sub

            ' SQL doesn't like Nothing
            If Me.BeforeLineText Is Nothing Then Me.BeforeLineText = ""
            If Me.AfterLineText Is Nothing Then Me.AfterLineText = ""
            If Me.VBLineText Is Nothing Then Me.VBLineText = ""

            ' Insert the note
            ModOleDb.InsertNote(CInt(Me.ConversionNoteTypeId), Me.FileId, Me.ProjectId, Me.LineNbr, Me.BeforeLineText, Me.AfterLineText, Me.VBLineNbr, Me.VBLineText)
        Catch ex As Exception
            ' A failure in the check or the insert goes to the shared handler and is not rethrown,
            ' so the caller carries on.
            ModMain.HandleException(ex)
        End Try

    End Sub

End Class
