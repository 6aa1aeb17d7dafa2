Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; reporting and fixing follow the VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC36610
    Inherits VBCompilerError
    'Line: If IsDate(S) Then If CDate(S) < 0 Or CDate(S) > 99999 Or InStr(S, ".") Then Return true

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC36610"
    End Function

End Class
