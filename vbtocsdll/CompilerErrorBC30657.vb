Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; XML imports like the one shown get the VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC30657
    Inherits VBCompilerError

    'Error Message: XML access has been disabled in Options.
    'Line: imports <xmlns:ns=...>

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30657"
    End Function
End Class
