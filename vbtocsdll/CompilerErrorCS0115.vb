''' <summary>
''' Fixes an override that matches no base member: it corrects ToString casing, turns ref into out
''' when the overridden external method has the same name, and otherwise applies ChangeCase to the
''' text from the error column on.
''' </summary>
Public NotInheritable Class CompilerErrorCS0115
   Inherits CSharpCompilerError

   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub
   Public Overrides Function FixLine() As String
      Dim linePart2 As String = LineAfterColumn()
      Dim linePart1 As String = LineBeforeColumn()
      'an override of tostring needs the exact casing ToString in c#
      Dim variableName As String = ModCSharpParsing.IdentifierStartingAt(linePart2)
      ' Compared upper-cased, so "tostring(" becomes "ToString(" with everything after the
      ' identifier kept.
      If variableName.ToUpper() = "TOSTRING" Then
         Fixed = True
         Return linePart1 + "ToString" + Mid(linePart2, variableName.Length + 1)
      End If
      If LogicalLine() IsNot Nothing AndAlso LogicalLine.IsRoutineLineAbstract Then
         Dim cd As ExternalMemberInfo = CType(LogicalLine, RoutineLineAbstract).OverridenExternalMethod
         If Not cd Is Nothing AndAlso cd.MemberInfo.Name = variableName Then
            ' Only the "(ref " and ", ref " forms are handled, and Replace changes every such
            ' match in the tail.
            If InStr(linePart2, "(ref ") > 0 Then
               Fixed = True
               Return linePart1 + Replace(linePart2, "(ref ", "(out ")
            ElseIf InStr(linePart2, ", ref ") > 0 Then
               Fixed = True
               Return linePart1 + Replace(linePart2, ", ref ", ", out ")
            End If
         End If
      End If
      Fixed = True
      ' Every path through this method marks the line fixed.
      Return linePart1 + ChangeCase(linePart2)
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0115"
   End Function
End Class
