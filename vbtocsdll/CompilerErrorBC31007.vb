Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; Declare lines like the one shown get the VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC31007
    Inherits VBCompilerError
    'Line: Private Declare Function fopen Lib "msvcrtd.dll" (ByVal path As String, ByVal mode As String) As Long

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC31007"
    End Function

End Class
