''' <summary>
''' Handles a duplicate catch error by asking the logical line's second target line (index 1) to
''' comment out its catch block. On success it marks the error fixed, adds a conversion note and
''' returns that line's text. On refusal or any exception it falls back to the base fix.
''' </summary>
Public Class CompilerErrorCS1017
    Inherits CSharpCompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Try
            Dim line1 As TargetLine = LogicalLine.TargetLines(1)
            If line1.CommentOutCatchBlock() Then
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_empty_catch_block_commented_out)
                Return line1.Text
            Else
                Return MyBase.FixLine()
            End If
        Catch ex As Exception
            HandleException(ex)
            Return MyBase.FixLine()
        End Try

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1017"
    End Function
End Class
