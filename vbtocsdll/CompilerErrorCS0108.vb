''' <summary>
''' Adds the new modifier to a hiding member by inserting "new " before the first access keyword
''' found, tried in the order public, protected, private, internal, or before the whole line when
''' none is found.
''' </summary>
Public NotInheritable Class CompilerErrorCS0108
   Inherits CSharpCompilerError
   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub
   Public Overrides Function FixLine() As String
      Dim SourceLine As String = LineText().Trim()
      Dim insertPosition As Integer
      insertPosition = SearchTargetLineFor(SourceLine, "public ")
      If insertPosition = 0 Then
         insertPosition = SearchTargetLineFor(SourceLine, "protected ")
      End If
      If insertPosition = 0 Then
         insertPosition = SearchTargetLineFor(SourceLine, "private ")
      End If
      If insertPosition = 0 Then
         insertPosition = SearchTargetLineFor(SourceLine, "internal ")
      End If
      If insertPosition > 4 AndAlso Mid(SourceLine, insertPosition - 4, 4) = "new" Then
         Fixed = False
      Else
         Dim fixedLine As String = ""
         If insertPosition > 0 Then
            If insertPosition > 1 Then
               fixedLine = Left(SourceLine, insertPosition - 1)
               End If
            ' insertPosition is used as a 1-based index: "static public int X;" finds public at 8,
            ' giving "static " + "new " + "public int X;".
            fixedLine = fixedLine + "new " + Mid(SourceLine, insertPosition)
         Else
            ' No access keyword was found, so the modifier goes in front of the trimmed text.
            fixedLine = "new " + SourceLine
         End If
         ' A doubled keyword arises when new already preceded the access keyword: "new public void
         ' F()" finds public at 5 and becomes "new new public void F()".
         fixedLine = TargetLineReplace(fixedLine, "new new", "new", 0)
         Fixed = True
         InsertConversionNote(ModConversionNoteType.ConversionNoteType.New_added)

         Return fixedLine
      End If
      Return MyBase.FixLine()
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0108"
   End Function
End Class
