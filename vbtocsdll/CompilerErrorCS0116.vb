''' <summary>
''' Treats the error as an extra closing brace: when the previous significant target line ends in
''' "}}", one brace is dropped before the base fix runs.
''' </summary>
Public NotInheritable Class CompilerErrorCS0116
   Inherits CSharpCompilerError

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub

   Public Overrides Function FixLine() As String
      'most likely an extra }
      If TargetLine IsNot Nothing Then
         Dim prev As BasicTargetLine = TargetLine.PreviousSignificantTargetLine

         If prev IsNot Nothing AndAlso prev.Text.Trim Like "*}}" Then
            ' The text is stored trimmed, so indentation is lost: "   }}" becomes "}".
            prev.Text = Left(prev.Text.Trim, prev.Text.Trim.Length - 1)
            Fixed = True
         End If

      End If
      Return MyBase.FixLine()
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0116"
   End Function
End Class
