Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0221
    Inherits CSharpCompilerError


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    '[Error1  CS0221  Constant value '34604856' cannot be converted to a 'short' (use unchecked syntax to override)]
    Public Overrides Function FixLine() As String
        Dim after As String = LineAfterColumn()
        Dim before As String = LineBeforeColumn()

        ' The column sits just after the cast's "(", which is dropped and rewritten as
        ' "unchecked((".
        If before.Length > 0 AndAlso Right(before, 1) = "(" AndAlso Left(after, 1) <> "(" Then
            ' wrong:  v=(short)Value.... 
            ' right:  v=unchecked((short)Value)...

            Dim first_paren As Integer = InStr(after, ")")
            ' first_paren is the 1-based position of the cast's ")", so the operand starts one
            ' character later, or two when a space follows it.
            Dim op_start As Integer = first_paren + 1
            If Mid(after, op_start, 1) = " " Then op_start += 1
            Dim after_len As Integer = ExpressionLength(Mid(after, op_start))

            ' Example: before "v = (", after "short) 70000;", operand length 5 gives "v =
            ' unchecked((short) 70000);".
            Dim fixed_text As String = Left(before, before.Length - 1) & " unchecked((" & Left(after, op_start - 1 + after_len) & ")" & Mid(after, op_start + after_len)

            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unchecked_syntax_used)
            Me.Fixed = True
            Return fixed_text
        ElseIf before.Length > 0 AndAlso Left(after, 1) = "(" Then
            ' wrong:  v=Value.... 
            ' right:  v=unchecked((short)Value)...

            Dim first_paren As Integer = InStr(after, ")")
            Dim op_start As Integer = first_paren + 1
            If Mid(after, op_start, 1) = " " Then op_start += 1
            Dim after_len As Integer = ExpressionLength(Mid(after, op_start))

            ' Here the column is on the cast's own "(", skipped by Mid from 2 because
            ' "unchecked((" supplies it.
            Dim fixed_text As String = before & "unchecked((" & Mid(after, 2, op_start - 2 + after_len) & ")" & Mid(after, op_start + after_len)
            Me.Fixed = True
            Return fixed_text
        End If

        Return MyBase.FixLine()
    End Function

    Private Function Value() As String
        Return ErrorTextWord(2)
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(8)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0221"
    End Function
End Class
