''' <summary>
''' Handler for VB error BC30284 that ignores the error when InApplicationDesignerVBFile holds;
''' otherwise it is handled as any VBCompilerError.
''' </summary>
Public Class CompilerErrorBC30284
Inherits VBCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ShouldIgnore() As Boolean
        If Me.InApplicationDesignerVBFile Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC30284"
    End Function

End Class
