Public NotInheritable Class CompilerErrorCS0104
   Inherits CSharpCompilerError

   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
      MyBase.New(ce, project)
   End Sub

   ''' <summary>
   ''' Candidates are tried in order: a trial compile of each, then namespace preferences, then
   ''' definitions from the VB source, a CS1503 fix on the same line, nearby lines, and finally two
   ''' known pairs.
   ''' </summary>
   Public Overrides Function FixLine() As String
      Dim linePart1 As String = LineBeforeColumn()
      Dim linePart2 As String = LineAfterColumn()

      Dim sourceLogicalLine As LogicalLine = MyBase.LogicalLine()
      If sourceLogicalLine Is Nothing Then
         Return MyBase.FixLine()
      End If
      Try
         Dim ambiguity As String = ""

         'Case 1
         Dim fixedLine As String = linePart1 + AmbiguousReference1() +
                                      Mid(linePart2, Len(ReferenceName()) + 1)
         ' Each trial puts a candidate in place of the bare name at the error column; with name
         ' Label and tail "Label x;", Mid from 6 keeps " x;".
         Dim di1 As List(Of CompilerErrorAbstract) = SeparateCompileWithTargetLine(fixedLine)

         fixedLine = linePart1 + AmbiguousReference2() +
                                      Mid(linePart2, Len(ReferenceName()) + 1)
         Dim di2 As List(Of CompilerErrorAbstract) = SeparateCompileWithTargetLine(fixedLine)

         ' A candidate is taken here only when exactly one trial compiles without errors; if both
         ' or neither do, the rules below decide.
         If di1.Count > 0 AndAlso di2.Count = 0 Then
            ambiguity = AmbiguousReference2()
            '(DirectX.Direct3D.Buffer)
         ElseIf di1.Count = 0 AndAlso di2.Count > 0 Then
            ambiguity = AmbiguousReference1()

         ElseIf InStr(AmbiguousReference1, "Infragistics") > 0 AndAlso
         InStr(AmbiguousReference2, "Infragistics") = 0 Then
            ' This candidate is picked because only it contains Infragistics; the DirectX checks
            ' below work the same way, in either order.
            ambiguity = AmbiguousReference1()

         ElseIf InStr(AmbiguousReference2, "Infragistics") > 0 AndAlso
         InStr(AmbiguousReference1, "Infragistics") = 0 Then
            ambiguity = AmbiguousReference2()

         ElseIf InStr(AmbiguousReference1, "DirectX") > 0 AndAlso
         InStr(AmbiguousReference2, "DirectX") = 0 Then
            ambiguity = AmbiguousReference1()

         ElseIf InStr(AmbiguousReference2, "DirectX") > 0 AndAlso
         InStr(AmbiguousReference1, "DirectX") = 0 Then
            ambiguity = AmbiguousReference2()

            'case 8 and 9
            'Sub Main(ByVal ev As System.Windows.StartupEventArgs)
         ElseIf AmbiguousReference1() = "System.Windows.StartupEventArgs" AndAlso
         AmbiguousReference2() = "Microsoft.VisualBasic.ApplicationServices.StartupEventArgs" Then
            ' Both orders of the StartupEventArgs pair resolve to the System.Windows type.
            ambiguity = AmbiguousReference1()
            'Sub Main(ByVal ev As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs)
         ElseIf AmbiguousReference1() = "Microsoft.VisualBasic.ApplicationServices.StartupEventArgs" AndAlso
         AmbiguousReference2() = "System.Windows.StartupEventArgs" Then
            ambiguity = AmbiguousReference2()

         Else

            'Case 2
            'the ambiguity exists because there are two definitions for the same namespace
            'in the C# compile, check if the references in the line cause the compiler
            'to resolve to a type from a different assembly causing similar symbols
            'in different assemblies to clash (PresentationFrameWork.Application vs System.Windows.Application for example)
            Dim ref As Token
            Dim reference As IdentifierReferenceToken
            Dim parts() As String
            For Each ref In sourceLogicalLine.Tokens.Contents
                ' The comparison ignores case, as VB names do; the token's definition supplies the
                ' full type name.
                If ref.IsTypeNameToken AndAlso ref.Value.ToUpper() = ReferenceName().ToUpper() Then
                    'this is set by the converter to indicate that the line had a reference
                    'to an assembly reference with a namespace that has similar symbols in another assembly
                    'and the compiler resolved to the incorrect one
                    ambiguity = CType(ref, TypeNameToken).Definition.FullName()
                    ' A constructor's definition name ends in "..ctor", so "Ns.Form1..ctor"
                    ' becomes "Ns.Form1".
                    ambiguity = Replace(ambiguity, "..ctor", "")
                    ' AndAlso binds tighter than OrElse, so this accepts the name when both
                    ' candidates are empty or when it equals either one.
                    If AmbiguousReference1() = "" AndAlso AmbiguousReference2() = "" OrElse ambiguity = AmbiguousReference1() OrElse ambiguity = AmbiguousReference2() Then
                        GoTo AmbiguityResolved
                    End If
                End If
                If ref.IsIdentifierReferenceToken Then
                    'search for a variable reference in the line
                    reference = CType(ref, IdentifierReferenceToken)
                    'an Application member may be a PresentationFramework.Application
                    'vs a System.Application so the reference to System.Application needs to be qualifed as
                    'namespace.reference because the the compiler converted the line to source.reference
                    parts = Split(reference.ToTargetLanguage(""), ".")
                    ' Only the first dotted part is compared, so "Application.Run" matches the
                    ' name Application.
                    If parts(0).ToUpper() = ReferenceName().ToUpper() Then
                        'the variable matches with the same name as the class reference
                        'resolve it to the same thing that it refers to
                        Dim variableDefinition As IIdentifierDefinition = reference.FirstTerm.Definition
                        If Not variableDefinition Is Nothing Then
                            'this is set by the converter to indicate that the line had a reference
                            'to an assembly reference with a namespace that has similar symbols in another assembly
                            'and the compiler resolved to the incorrect one
                            ambiguity = variableDefinition.FullName()
                            ambiguity = Replace(ambiguity, "..ctor", "")
                            ' After "new" an abstract type cannot be created, so the other
                            ' candidate is taken instead.
                            If linePart1 Like "* new " AndAlso variableDefinition.Type IsNot Nothing _
                             AndAlso variableDefinition.Type.SystemType IsNot Nothing AndAlso variableDefinition.Type.SystemType.IsAbstract Then
                               If ambiguity = AmbiguousReference1() Then
                                  ambiguity = AmbiguousReference2()
                                  GoTo AmbiguityResolved
                               ElseIf ambiguity = AmbiguousReference2() Then
                                  ambiguity = AmbiguousReference1()
                                  GoTo AmbiguityResolved
                               End If
                            End If
                            ' A definition nested under a candidate, such as "A.B.Member" for
                            ' candidate "A.B", resolves to that candidate.
                            If AmbiguousReference1() = "" AndAlso AmbiguousReference2() = "" OrElse ambiguity = AmbiguousReference1() OrElse ambiguity = AmbiguousReference2() Then
                               GoTo AmbiguityResolved
                            ElseIf ambiguity Like AmbiguousReference1() + ".*" Then
                               ambiguity = AmbiguousReference1
                               GoTo AmbiguityResolved
                            ElseIf ambiguity Like AmbiguousReference2() + ".*" Then
                               ambiguity = AmbiguousReference2
                               GoTo AmbiguityResolved
                            End If
                         End If
                     End If
                  End If
               Next
               ' The loop variable's declared type is tried after the tokens.
               If sourceLogicalLine.IsForEachLine() Then
               ambiguity = CType(sourceLogicalLine, ForEachLine).LoopControlVariable.Type.Type.FullName()

               If AmbiguousReference1() = "" AndAlso AmbiguousReference2() = "" OrElse ambiguity = AmbiguousReference1() OrElse ambiguity = AmbiguousReference2() Then
                  GoTo AmbiguityResolved
               End If
            End If

            'Case 3
            'The VB version had two references to the same object.
            'There are two correct data types and one was used on one line
            'the other was used on another line
            If Not TargetLine Is Nothing Then
               Dim fix As CompilerErrorFix
               For Each fix In TargetLine.Fixes.Contents
                  ' A CS1503 fix on the same target line records the expected conversion type,
                  ' which can name the wanted candidate.
                  If fix.CompilerError.CompilerError.ErrorNumber = "CS1503" Then
                     'expected implict conversion
                     Dim ToType As String = (CType(fix.CompilerError, CompilerErrorCS1503)).ToType
                     ' This matches when the type ends with the name, ignoring case.
                     If ToType.ToUpper Like "*" + ReferenceName.ToUpper Then
                        ambiguity = ToType
                        If AmbiguousReference1() = "" AndAlso AmbiguousReference2() = "" OrElse ambiguity = AmbiguousReference1() OrElse ambiguity = AmbiguousReference2() Then
                           GoTo AmbiguityResolved
                        End If

                     End If
                  End If
               Next
            End If

            'Case 4
            'The vb compiler picks the best match for overloaded functions to figure out which version to use
            'this takes into account coercion.

            Dim variableName As String = ModCSharpParsing.IdentifierStartingAt(linePart2)

            ' The scan covers the current line and at most nine following significant lines.
            Dim maxLookback As Integer = 10
            Dim currentLine As LogicalLine
            Dim i As Integer
            currentLine = sourceLogicalLine
            Do While Not currentLine Is Nothing
               Dim t As TargetLine
               For Each t In currentLine.TargetLines.Contents
                  ' Only logical lines that produced this same target text are searched.
                  If t.Text = TargetLine.Text Then
                     Dim tok As Token
                     For Each tok In currentLine.Tokens.Contents
                        If tok.IsIdentifierReferenceToken AndAlso tok.ToTargetLanguage("") = variableName Then
                           'first line
                           Dim IdentifierReferenceToken As IdentifierReferenceToken = CType(tok, IdentifierReferenceToken)
                           If IdentifierReferenceToken.Definition IsNot Nothing Then
                              'this is the type of the reference that colides
                              'can be used to determine from which 2 namespaces to narrow the choice to...
                              ambiguity = IdentifierReferenceToken.Definition.FullName()
                              'should be a simple listing of possible types (such as a select case on a variable)
                              If AmbiguousReference1() = "" AndAlso AmbiguousReference2() = "" OrElse ambiguity = AmbiguousReference1() OrElse ambiguity = AmbiguousReference2() Then
                                 GoTo AmbiguityResolved
                              End If
                           End If
                        End If
                     Next
                  End If
               Next
               i += 1
               If i >= maxLookback Then
                  Exit Do
               End If
               currentLine = currentLine.NextSigificantLine()
            Loop

            'Case 5
            'System.Windows.MessageBox vs System.Windows.Forms.MessageBox
            If ReferenceName() = "MessageBox" AndAlso
               AmbiguousReferencesMatch("System.Windows.MessageBox", "System.Windows.Forms.MessageBox") Then
               ' For these known pairs the Forms MessageBox and the System.Windows.Controls Label
               ' are preferred.
               ambiguity = "System.Windows.Forms.MessageBox"
            ElseIf ReferenceName() = "Label" AndAlso
               AmbiguousReferencesMatch("System.Windows.Controls.Label", "System.Windows.Forms.Label") Then
               ambiguity = "System.Windows.Controls.Label"
            Else
               ' No rule applied, so the line is left to the base handler.
               Return MyBase.FixLine()

            End If
         End If

AmbiguityResolved:
         fixedLine = linePart1 + ambiguity +
                                      Mid(linePart2, Len(ReferenceName()) + 1)
         Fixed = True
         ' The note is added only once per target line, even when several CS0104 fixes land on it.
         If TargetLine.Fixes.ErrorNumberOccurences(104) = 0 Then
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Ambiguous_reference__best_guess_taken)
         End If

         ' An unchosen second candidate is offered as an alternative line; its tail is cut by the
         ' identifier's length rather than by the name's.
         If AmbiguousReference2() <> "" AndAlso
          AmbiguousReference2().ToUpper() <> ambiguity.ToUpper() Then
            Dim fixedLine2 As String = linePart1 + AmbiguousReference2() +
                                      Mid(linePart2, ModCSharpParsing.IdentifierLength(linePart2) + 1)

            AddAvailableLine(fixedLine2)
         End If
         ' Another compile is forced so the substituted name gets checked.
         TargetLanguageCompiler.ForceRecompile = True
         Return fixedLine

      Catch ex As Exception
         ' Any exception leaves the error unfixed.
         Fixed = False
         Return MyBase.FixLine()
      End Try
   End Function
   ''' <summary>
   ''' Returns true when the two candidates are the given names, in either order.
   ''' </summary>
   Private Function AmbiguousReferencesMatch(name1 As String, name2 As String) As Boolean
         If AmbiguousReference1() = name1 And AmbiguousReference2() = name2 Then
            Return True
         ElseIf AmbiguousReference1() = name2 And AmbiguousReference2() = name1 Then
            Return True
         End If
         Return False
      End Function
   Private Function DetermineTypeFromVariableReferences() As String
      Try
         If Project Is Nothing Then
            Return ""
         End If
         Dim currentLine As LogicalLine = LogicalLine()
         Dim file As VBFile = Nothing
         If currentLine IsNot Nothing Then
            file = currentLine.File
         End If
         DefinitionForType(AmbiguousReference1, file)
         DefinitionForType(AmbiguousReference2, file)

         Dim vnt As VariableNameToken = Nothing
         If currentLine.IsVariableDeclarationLine Then
            vnt = CType(CType(CType(currentLine, VariableDeclarationLine).Definitions(0), VariableDefinition).Name, VariableNameToken)
         ElseIf currentLine.IsAssignmentLine Then
            vnt = CType(CType(currentLine, AssignmentLine).LeftSideTokens(0), VariableNameToken)
         End If
         If vnt Is Nothing Then
            Return ""
         End If

         Dim references = vnt.References.Contents

         Return ""

      Catch ex As Exception
         HandleException(ex)
         Return ""
      End Try

   End Function
   ''' <summary>
   ''' Word indexes follow the CS0104 message, where the name comes first and the two candidates are
   ''' words 6 and 8.
   ''' </summary>
   Private Function ReferenceName() As String
      Return ErrorTextWord(0)
   End Function
   Private Function AmbiguousReference1() As String
      Return ErrorTextWord(6)
   End Function
   Private Function AmbiguousReference2() As String
      Return ErrorTextWord(8)
   End Function
   Public Overrides Function ErrorNumber() As String
      Return "CS0104"
   End Function
End Class
