''' <summary>
''' Commenting out one line fails when a whole member is duplicated, so this comments out the
''' error's target line and then each following line while counting braces, returning the error line
''' prefixed with //.
''' </summary>
Public NotInheritable Class CompilerErrorCS0111
   Inherits CSharpCompilerError
   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub
   Public Overrides Function FixLine() As String
      'commenting out single lines doesn't work when an entire function is duplicated
      'so the whole function is commented out
      Dim out As BasicTargetLine = TargetLine
      If out Is Nothing Then
         Return MyBase.FixLine()
      End If
      Dim bracketCount As Integer = 0
      out.CommentOutLine()
      out = out.NextTargetLine
      Do While Not out Is Nothing
         If out.IsStartingBracket Then
            bracketCount += 1
         ElseIf out.IsEndingBracket Then
            bracketCount -= 1
         End If
         out.CommentOutLine()
         ' Checked after every line, so a next line that is not a brace stops at once; for "{",
         ' "x();", "}" the count goes 1, 1, 0.
         If bracketCount = 0 Then
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_member_in_class)
            Return "//" + LineText()
         End If
         out = out.NextSignificantTargetLine
      Loop
      ' Reached only when the target lines run out before the braces balance; lines already
      ' commented out stay that way.
      Return MyBase.FixLine()
   End Function
   Private Function ClassName() As String
      Return ErrorTextWord(1)
   End Function
   Private Function MemberName() As String
      Return ErrorTextWord(7)
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0111"
   End Function
End Class
