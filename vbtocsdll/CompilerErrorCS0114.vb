''' <summary>
''' Handles C# error CS0114 by returning the inherited FixLine result; if that call throws, it
''' passes the exception to HandleException with the project, sets Fixed, and falls back to
''' prefixing the line text.
''' </summary>
Public NotInheritable Class CompilerErrorCS0114
   Inherits CSharpCompilerError
   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub

   Public Overrides Function FixLine() As String
      Try
         ' Only if the base handler throws is "override" prefixed to the line.
         Return MyBase.FixLine()
      Catch ex As Exception
         HandleException(Project, ex)
         Fixed = True
         Return "override " + LineText()
      End Try
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0114"
   End Function
End Class
