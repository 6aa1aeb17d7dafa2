''' <summary>
''' Repairs CS1522, an empty switch block, by replacing the error line with a default label, a break
''' and the closing brace.
''' </summary>
Public NotInheritable Class CompilerErrorCS1522
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' The following code can generate this error
        ' 1522:	switch { ... }
        '                ^

        Dim line As String = vbTab & "default:" & vbNewLine & vbTab & vbTab & "break;" & vbNewLine & "}"
        Fixed = True
        Return line
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1522"
    End Function

End Class
