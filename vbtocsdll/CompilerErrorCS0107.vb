''' <summary>
''' Deletes the word at the error column, together with the space after it.
''' </summary>
Public NotInheritable Class CompilerErrorCS0107
   Inherits CSharpCompilerError
   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub
   Public Overrides Function FixLine() As String
      ' With no later space, InStr returns 0, so Mid from 1 keeps the whole tail and the line
      ' comes back unchanged.
      Dim fixedLine As String = LineBeforeColumn() + Mid(LineAfterColumn(), InStr(LineAfterColumn(), " ") + 1)
      Fixed = True
      Return fixedLine
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0107"
   End Function
End Class
