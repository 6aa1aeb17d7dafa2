''' <summary>
''' Handler for VB error BC30002 whose ShouldReport always returns False. TypeName takes the error
''' text from its seventh character up to the next apostrophe, and returns empty for text shorter
''' than seven characters.
''' </summary>
Public Class CompilerErrorBC30002
Inherits VBCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ShouldReport() As Boolean
        Return False
    End Function

    Private Function TypeName() As String
        If Me.ErrorText.Length < 7 Then
            Return ""
        End If
        Dim tail As String = Mid(Me.ErrorText, 7)
        Dim apostrophePos As Integer = InStr(tail, "'")
        Return Left(tail, apostrophePos - 1)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC30002"
    End Function

End Class
