''' <summary>
''' Removes an unneeded new modifier; when "new" occurs in the line text it is cut out of the
''' returned string, otherwise the logical line's target lines are searched for "public new " or
''' "new public " prefixes, which are rewritten in place to "public ".
''' </summary>
Public NotInheritable Class CompilerErrorCS0109
    Inherits CSharpCompilerError

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub

   Public Overrides Function FixLine() As String
      Dim SourceLine As String = LineText()
      ' The first "new" anywhere in the text is taken, even inside a longer word.
      Dim i As Integer = InStr(SourceLine, "new")
      If i = 0 Then
         Dim l As LogicalLine = Me.LogicalLine
         Dim didIt As Boolean = False
         If Not l Is Nothing Then
            For Each tl As TargetLine In l.TargetLines.Contents
               If tl.Text Like "public new *" Then
                  tl.Text = TargetLineReplace(tl.Text, "public new ", "public ", 0)
                  didIt = True
               ElseIf tl.Text Like "new public *" Then
                  tl.Text = TargetLineReplace(tl.Text, "new public ", "public ", 0)
                  didIt = True
               End If
               If didIt Then
                  Fixed = True
                  ' The rewrite went into the target line object itself, so the loop stops at the
                  ' first changed line and returns the base result.
                  Return MyBase.FixLine()
               End If
            Next
         End If
         ' No prefix matched, so the text comes back unchanged and Fixed is not set.
         Return SourceLine
      End If
      Dim fixedLine As String = ""
      If i > 1 Then
         'i could be missing a space or two here
         fixedLine = Left(SourceLine, i - 1)
      End If
      If SourceLine.Length - i - 3 > 0 Then
         ' Right skips "new" and the character after it: "public new void F()" gives i = 8 and 19
         ' - 8 - 3 = 8, so "public " + "void F()".
         fixedLine = fixedLine + Right(SourceLine, SourceLine.Length - i - 3)
      End If
      Fixed = True
      Return fixedLine
   End Function
   Protected Overrides Function ForceFix() As Boolean
      Return True
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0109"
   End Function
End Class
