''' <summary>
''' Removes a duplicate using directive: FixLine records a deletion note first, then returns
''' whatever the comment-out-line base class produces for the line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0105
   Inherits CompilerErrorCommentOutLine

   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub
   Public Overrides Function FixLine() As String
      InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_using_directive_deleted)
      Return MyBase.FixLine()
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0105"
   End Function
End Class
