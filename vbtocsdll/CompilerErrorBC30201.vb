Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; lines with empty arguments like the one shown get the
''' VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC30201
    Inherits VBCompilerError
    'Invalid expression term
    'Line:  ElseIf HasHTMLTag(Text, , IIf(CloseHTML, 1, , 2), , CloseHTML) > 0 Then

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30201"
    End Function
End Class
