Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; reporting and fixing follow the VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC30590
    Inherits VBCompilerError
    'Line: To add Web Reference to this project, click "Project", "Add Web Reference...".

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30590"
    End Function
End Class
