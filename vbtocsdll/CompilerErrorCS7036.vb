''' <summary>
''' Handles CS7036, a call missing a required argument, by inserting "name: Type.Missing" right
''' after the method's opening parenthesis in the text after the error column. The parameter name is
''' word 12 of the error text. The method name is the last dotted part of word 14, before its
''' parenthesis.
''' </summary>
Public NotInheritable Class CompilerErrorCS7036
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        Dim name As String = MethodName()
        Dim pos As Integer = SearchTargetLineFor(after, name & "(")
        If pos > 0 Then
            Dim before2 As String
            ' Example: for after = "obj.Run(x)", "Run(" is found at 5, so before2 is the first 8
            ' characters "obj.Run(", after2 is "x)", and the result is "obj.Run(p: Type.Missing,
            ' x)".
            before2 = Left(after, pos + Len(name))
            Dim after2 As String
            after2 = Mid(after, before2.Length + 1)
            Dim text As String
            text = ParameterName() & ": " & "Type.Missing"
            ' When the call has no other arguments, after2 starts with ")" and no comma is added.
            If (after2 Like ")*") = False Then
                text = text & ", "
            End If
            Dim fix As String = before & before2 & text & after2
            Fixed = True
            Return fix
        End If
        Return MyBase.FixLine
    End Function

    Private Function MethodName() As String
        Dim terms() As String = Split(Split(ErrorTextWord(14), "(")(0), ".")
        Return terms(UBound(terms)).Trim
    End Function

    Private Function ParameterName() As String
        Return ErrorTextWord(12)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS7036"
    End Function
End Class
