' Handles compiler error CS0120 through an ordered chain of rewrites. First it comments out the
' initializer of a declaration outside any routine. Then it marks an event or the referenced
' member's definition as static and reconverts that line. Then it changes My.Settings to
' My.Settings.Default for VS2005 or later. Finally it applies ChangeCase to the rest of the line,
' so every path ends with Fixed set.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0120
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim ks As String
        Dim lsBefore As String = LineBeforeColumn()
        Dim lsAfter As String = LineAfterColumn()
        Dim ki As Integer
        ' A declaration with no containing routine is a class-level field or constant. For
        ' example, "int x = y;" becomes "int x ; // = y;" and a conversion note is recorded.
        If Me.LogicalLine IsNot Nothing AndAlso Me.LogicalLine.IsVariableConstantDeclarationLine AndAlso Me.LogicalLine.ContainingRoutineLine Is Nothing Then
            'for non-static initializers in class, simply comment out the initializer in the instance variable or constant definition
            ki = InStr(LineText, "=")
            If ki > 0 Then
                ks = Left(LineText, ki - 1) & "; // " & Mid(LineText, ki)
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Non_static_class_initializer_commented_out)
                Fixed = True
                Return ks
            End If
        End If
        ' The member-based fixes apply only when the last term of the member name occurs after the
        ' column, matched case-insensitively.
        ki = InStr(lsAfter.ToUpper, MemberNameLastTerm.ToUpper)
        If ki > 0 Then
            Dim ll As LogicalLine = Me.LogicalLine
            If ll Is Nothing Then Return MyBase.FixLine
            ' An event whose converted text has the form "private <type> <name>;" is flagged
            ' static and reconverted before MyBase.FixLine is returned.
            If ll.IsEventLine AndAlso ll.ToTargetLanguage("") Like "private * " & MemberNameLastTerm & ";*" Then
                DirectCast(ll, EventLine).MakeStatic = True
                ll.ReconvertLogicalLine()
                FixMethod = ModFixMethod.FixMethod.CS0120_Add_Static_To_Event
                Fixed = True
                Return MyBase.FixLine
            End If

            Dim ltc As TokenCollection = ll.IdentifierReferenceTokens
            For Each lit As IdentifierReferenceToken In ltc.Contents
                ' The first matching reference whose definition line has non-shared modifiers gets
                ' ForceShared and a reconversion. Definitions that are already shared are passed
                ' over and the loop continues.
                If lit.Value.ToUpper = MemberNameLastTerm.ToUpper Then
                    Dim lll As LogicalLine = lit.Definition.LogicalLine
                    If IsNothing(lll) = False Then
                        Dim lmtc As ModifierTokenCollection = lll.Modifiers
                        If IsNothing(lmtc) = False Then
                            If lmtc.IsShared = False Then
                                lmtc.ForceShared()
                                lll.ReconvertLogicalLine()
                                FixMethod = ModFixMethod.FixMethod.CS0120_Add_Static
                                Fixed = True
                                Return MyBase.FixLine()
                            End If
                        End If
                    End If
                End If
            Next
        End If
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso lsAfter.Contains("My.Settings") AndAlso Not lsAfter.Contains("My.Settings.Default") Then
            lsAfter = TargetLineReplace(lsAfter, "My.Settings", "My.Settings.Default", 0)
            Fixed = True
            Return lsBefore & lsAfter
        End If
        ' This is the last resort, and it marks the line fixed whatever ChangeCase produces.
        lsAfter = ChangeCase(lsAfter)
        Fixed = True
        Return lsBefore & lsAfter
    End Function

    Private Function MemberName() As String
        ' The member name is taken as the thirteenth word (index 12) of the error text.
        Return ErrorTextWord(12)
    End Function

    Private Function MemberNameLastTerm() As String
        Dim asName() As String
        ' The last dotted segment of the member name, so "A.B.Foo" gives "Foo".
        asName = Split(MemberName, ".")
        Return asName(UBound(asName))
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0120"
    End Function
End Class
