''' <summary>
''' Handles CS0131, an assignment to a property call, by rewriting it as a call to the property's
''' set_ accessor with the assigned value appended as the last argument.
''' </summary>
Public Class CompilerErrorCS0131
    Inherits CSharpCompilerError
    Public Overrides Function FixLine() As String
        Dim line As String = LineText()
        Dim identifier As String
        identifier = IdentifierStartingAt(line)
        Dim terms() As String = Split(identifier, ".")
        ' An identifier with no dot has no object part to qualify set_, so the base handling is
        ' used.
        If terms.Length = 1 Then
            Return MyBase.FixLine()
        End If
        If Mid(LineText(), identifier.Length + 1, 1) <> "(" Then
            Return MyBase.FixLine()
        End If
        Dim pos As Integer = SearchTargetLineFor(LineText(), ") = ")
        If pos = 0 Then
            Return MyBase.FixLine()
        End If
        Dim leftPart As String = String.Join(".", terms, 0, terms.Length - 1)
        Dim propertyName As String = terms(UBound(terms))
        ' Stripping get_ makes get_Item become set_Item rather than set_get_Item.
        If propertyName Like "get_*" Then
            propertyName = Mid(propertyName, 5)
        End If
        ' Example: in "a.get_Item(i) = v;", the identifier has length 10 and ") = " is at 13.
        ' Mid(11, 2) gives "(i" and Mid(17) gives "v;", so ret is "a.set_Item(i, v;" before the
        ' last character is replaced.
        Dim ret As String = leftPart & ".set_" & propertyName & Mid(LineText, identifier.Length + 1, pos - identifier.Length - 1) & ", " & Mid(LineText, pos + 4)
        ' The final character, the statement's semicolon, is dropped so the call can be closed:
        ' "a.set_Item(i, v);".
        Dim s As String = Left(ret, ret.Length - 1) & ");"
        Fixed = True
        Return s
    End Function
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "CS0131"
    End Function
End Class
