Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; constant lines like the one shown get the VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC30149
    Inherits VBCompilerError
    'Line: Private Const MIN_NOTIFY As Integer =  ,NIIF_NONE   Or NIIF_ERROR    Or NIIF_WARNING

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30149"
    End Function

End Class
