''' <summary>
''' Cuts the modifier named by error-text word 2 out of the line and notes the removal; if that word
''' is absent, the base fix is used.
''' </summary>
Public NotInheritable Class CompilerErrorCS0106
   Inherits CSharpCompilerError
   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub
   Public Overrides Function FixLine() As String
      Dim l As String = LineText()
      Dim i As Integer = InStr(l, Modifier)
      Dim tail As String = LineAfterColumn()
      If i = 0 Then
         Return MyBase.FixLine()
      End If
      ' Left keeps what precedes the first match and Mid resumes just after it, so "public static
      ' void F()" with modifier "static" (i = 8) becomes "public  void F()".
      Dim fixedLine As String = Left(l, i - 1) + Mid(l, i + Modifier.Length)
      Fixed = True
      InsertConversionNote(ModConversionNoteType.ConversionNoteType.Invalid_modifier_removed)
      Return fixedLine
   End Function
   Private Function Modifier() As String
      Return ErrorTextWord(2)
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0106"
   End Function
End Class
