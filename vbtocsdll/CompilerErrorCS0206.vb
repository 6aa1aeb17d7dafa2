' Rewrites a translated C# line that has error CS0206. A ReDim line with a single variable is
' regenerated with that variable forced to property form. Otherwise, for an assignment, call or
' ReDim line, the expression at the error column is copied into a temporary before the line and
' copied back after it, and the flagged line uses the temporary instead.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0206
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function FixLine() As String
        Dim after As String = LineAfterColumn()
        Dim before As String = LineBeforeColumn()

        If Me.LogicalLine Is Nothing Then Return MyBase.FixLine()

        ' A ReDim line with more than one variable falls through to the temporary-variable path
        ' below.
        If Me.LogicalLine.IsReDimLine Then
            With CType(Me.LogicalLine, ReDimLine)
                If .Variables.ContentsCount = 1 Then
                    CType(.Variables(0), ReDimVariable).ForceProperty = True
                    Dim new_text As String = .ToTargetLanguage("")
                    Me.Fixed = True
                    Return new_text
                End If
            End With
        End If

        If Me.LogicalLine.IsAssignmentLine OrElse
           Me.LogicalLine.IsRoutineCallLine OrElse
           Me.LogicalLine.IsReDimLine Then
            If Me.TargetLine Is Nothing Then Return MyBase.FixLine()

            Dim var_name As String = ExpressionStartingAt(after)
            Dim var_name_parts() As String = Split(var_name, ".")
            ' The base name comes from the last dotted segment, so "obj.Items" gives "temp_Items"
            ' for MakeTempVarName.
            Dim temp As String = Me.TargetLine.MakeTempVarName("temp_" & var_name_parts(UBound(var_name_parts)))
            Dim new_line As String = Me.ArgumentType & " " & temp & " = " & var_name & ";"
            ' For example, before "Foo(ref " and after "obj.Items);" give "Foo(ref temp_Items);".
            Dim fixed_line As String = before & temp & Mid(after, var_name.Length + 1)
            Dim close_line As String = var_name & " = " & temp & ";"

            Dim up As New TargetLine(new_line, Me.LogicalLine)
            Dim down As New TargetLine(close_line, Me.LogicalLine)

            ' Links up before and down after the current target line in the doubly linked list.
            ' This needs both neighbours to exist.
            With Me.TargetLine
                up.PreviousTargetLine = .PreviousTargetLine
                .PreviousTargetLine.NextTargetLine = up
                up.NextTargetLine = Me.TargetLine
                .PreviousTargetLine = up

                down.NextTargetLine = .NextTargetLine
                down.PreviousTargetLine = Me.TargetLine
                .NextTargetLine.PreviousTargetLine = down
                .NextTargetLine = down

                ' The lines are repacked only after both links are spliced in.
                Me.VBFile.TargetLines.PackLines()

                Me.Fixed = True
                Return fixed_line
            End With
        End If

        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0206"
    End Function
End Class
