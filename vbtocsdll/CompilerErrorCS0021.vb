Public NotInheritable Class CompilerErrorCS0021
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim line As String

        line = LineAfterColumn()

        ' 1-based position of the first "[" in the text after the column, or 0 when there is none.
        Dim firstLeftBracketIndex As Integer = InStr(line, "[")
        ' The matcher is given a 0-based start, and its result is used below as the 0-based index
        ' of the "]", with -1 treated as no match; for "a[i]" first is 2 and last is 3.
        Dim lastRightBracketIndex As Integer = FindMatchingRightBracket(line, firstLeftBracketIndex - 1)
        ' Applies only to a VS2010-or-later project whose target framework supports dynamic and
        ' whose setting allows it; the matching "]" is not needed here.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso
            TypeName() = "object" AndAlso
            Not firstLeftBracketIndex = 0 AndAlso
            ApplicationSettings.UseDynamicKeyword AndAlso
            Project.TargetFrameworkSupportsDynamic Then
            Project.EnsureCSharpDLLIsLoaded()
            Project.Compiler.CompilerParameters = Nothing
            ' Wraps the part before the "[" in a dynamic cast, so "a[i]" becomes "((dynamic)
            ' a)[i]".
            Dim newLine As String = LineBeforeColumn() & "((dynamic) " & Strings.Left(line, firstLeftBracketIndex - 1) & ")" & Mid(line, firstLeftBracketIndex)
            Fixed = True
            Return newLine
        End If

        If TypeName() = "object" AndAlso
            Not lastRightBracketIndex = -1 And
            Not firstLeftBracketIndex = 0 Then
            Dim arrayDefinitionLine As String
            ' The text between the brackets; its commas give the array rank.
            arrayDefinitionLine = Mid(line, firstLeftBracketIndex + 1, lastRightBracketIndex - firstLeftBracketIndex)
            Dim tempIndex As Integer
            Dim count As Integer = 0
            Dim oldTempIndex As Integer = 1
            tempIndex = ModMain.SearchTargetLineFor(arrayDefinitionLine, ",", oldTempIndex)
            ' Counts commas from position 1 on, with each search resuming one past the last hit.
            Do While tempIndex <> 0
                count = count + 1
                oldTempIndex = tempIndex + 1
                tempIndex = ModMain.SearchTargetLineFor(arrayDefinitionLine, ",", oldTempIndex)
            Loop
            Dim newLine As String = LineBeforeColumn() & "((object [" & ""
            ' Emits one comma per comma counted, so "a[i,j]" becomes "((object [,]) a)[i,j]".
            For tempIndex = count To 1 Step -1
                newLine = newLine & ","
            Next tempIndex
            newLine = newLine & "]) " & Strings.Left(line, firstLeftBracketIndex - 1) & ")" & Mid(line, firstLeftBracketIndex)
            FixMethod = FixMethod.CS0021_Cast_To_Object_Array
            Fixed = True
            Return newLine
        End If

        Dim typeNameWithoutGenerics As String
        ' Drops the generic arguments, so "IEnumerable<int>" compares as "IEnumerable".
        typeNameWithoutGenerics = Strings.Split(TypeName(), "<")(0)

        If (typeNameWithoutGenerics = "System.Collections.Generic.IEnumerable" OrElse
           typeNameWithoutGenerics = "System.Linq.IOrderedEnumerable" OrElse
           typeNameWithoutGenerics = "IOrderedEnumerable" OrElse
           typeNameWithoutGenerics = "IEnumerable") Then
            If (Not lastRightBracketIndex = -1) And Not firstLeftBracketIndex = 0 Then
                Dim newLine As String
                ' Turns the index into an argument and keeps what follows the "]", so "a[i].x"
                ' becomes "a.ElementAt(i).x".
                newLine = LineBeforeColumn() & Strings.Left(line, firstLeftBracketIndex - 1) & ".ElementAt(" & Mid(line, firstLeftBracketIndex + 1, lastRightBracketIndex - firstLeftBracketIndex) & ")" & Mid(line, lastRightBracketIndex + 2)
                FixMethod = FixMethod.CS0021_Element_At
                Fixed = True
                Return newLine
            End If
        End If

        If (TypeName() = "System.Array") OrElse (TypeName() = "Array") Then
            If (Not lastRightBracketIndex = -1) And Not firstLeftBracketIndex = 0 Then
                Dim newLine As String
                ' Uses the same split as the ElementAt branch but calls GetValue, so "a[i]"
                ' becomes "a.GetValue(i)".
                newLine = LineBeforeColumn() & Strings.Left(line, firstLeftBracketIndex - 1) & ".GetValue(" & Mid(line, firstLeftBracketIndex + 1, lastRightBracketIndex - firstLeftBracketIndex) & ")" & Mid(line, lastRightBracketIndex + 2)
                FixMethod = FixMethod.CS0021_Get_Value
                Fixed = True
                Return newLine
            End If
        End If

        If (Not lastRightBracketIndex = -1) And Not firstLeftBracketIndex = 0 Then
            ' Overwrites the two bracket characters in place; the +1 turns the 0-based "]" index
            ' into Mid's 1-based position.
            Mid(line, firstLeftBracketIndex, 1) = "("
            Mid(line, lastRightBracketIndex + 1, 1) = ")"
            FixMethod = FixMethod.CS0021_Replace_Brackets_With_Parens
            ' For an XElement sequence the parenthesised index becomes a method call, so "a[0]"
            ' ends up as "a.ElementAt(0)".
            If ErrorText() = "Cannot apply indexing with [] to an expression of type 'System.Collections.Generic.IEnumerable<System.Xml.Linq.XElement>'" OrElse
                ErrorText() = "Cannot apply indexing with [] to an expression of type 'IEnumerable<XElement>'" Then
                FixMethod = FixMethod.CS0021_Element_At_1
                line = Strings.Left(line, firstLeftBracketIndex - 1) & ".ElementAt" & Mid(line, firstLeftBracketIndex)
            End If
            Fixed = True
            Return LineBeforeColumn() & line
        End If
        Dim newLine2 As String
        ' This fallback runs when no bracket pair was matched, and it swaps brackets through
        ' TargetLineReplace across the whole text after the column.
        newLine2 = TargetLineReplace(LineAfterColumn(), "[", "(", 0)
        newLine2 = TargetLineReplace(newLine2, "]", ")", 0)
        FixMethod = FixMethod.CS0021_Replace_Brackets_With_Parens_Old_Way
        Fixed = True
        Return LineBeforeColumn() & newLine2
    End Function

    Public Function TypeName() As String
        ' Reads the type name from the error text with ErrorTextWord(10); FixLine compares it
        ' against names such as "object" and "System.Array".
        Return ErrorTextWord(10)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0021"
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        ' This exact trimmed line is skipped rather than rewritten.
        If LineText.Trim = "CommandObj.AddControl(applicationObject.CommandBars[""Tools""], 1);" Then
            Return True
        End If
        Return False
    End Function

End Class
