Option Strict Off
Option Explicit On

Public NotInheritable Class CompilerErrorCS0102
	
    Inherits CompilerErrorCommentOutLine
		
    ''' <summary>
    ''' Construct the comment out lines error
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Construct the comment out lines error
    ''' </summary>
    ''' <param name="ce">the compiler error</param>
    ''' <param name="project">VB Project</param>
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Comment out the duplicately defined reference
    ''' </summary>
    Public Overrides Function FixLine() As String

        Dim newTargetLine As BasicTargetLine

        ' Make sure we have a target
        If IsNothing(TargetLine) Then
            Return MyBase.FixLine()
        End If

        ' Move to the next line
        newTargetLine = TargetLine.NextTargetLine

        If IsNothing(newTargetLine) Then
            ' With no following line, only the error line is commented out and the fix is not
            ' recorded.
            Return MyBase.FixLine()
        End If

        ' Comment out the line after the ErrorLine.
        ' If the next line starts a function declaration, continue until the end of the function.
        If newTargetLine.IsStartingBracket Then
            ' Loop until we hit the Sub's end
            Dim level As Integer = 1
            ' The first line will always start the sub
            newTargetLine.CommentOutLine()
            ' The level counts open blocks and starts at 1 for the opening line, so the loop stops
            ' only after the matching closing bracket is commented out.
            Do While level <> 0
                newTargetLine = newTargetLine.NextTargetLine
                If newTargetLine.IsStartingBracket() Then level += 1
                ' A line that both opens and closes a block leaves the level unchanged.
                If newTargetLine.IsEndingBracket() Then level -= 1
                newTargetLine.CommentOutLine()
            Loop
        End If

        ' Record the fix and the conversion note
        Fixed = True
        ' The note is added only when a line followed the error line.
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_definition_deleted)

        ' Comment out this line
        Return MyBase.FixLine()

    End Function

    ''' <summary>
    ''' Return the duplicately defined reference (usually a sub in the same class)
    ''' </summary>
    ''' <returns>The duplicately defined reference word</returns>
    Private Function ReferenceName() As String
        Return ErrorTextWord(0)
    End Function

    ''' <summary>
    ''' The return the official error number
    ''' </summary>
    ''' <returns>the Official Error Number</returns>
    Public Overrides Function ErrorNumber() As String
        Return "CS0102"
    End Function

End Class
