Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; misplaced XML comments get the VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC30569
    Inherits VBCompilerError
    'Line: ChangeMade += User_Msg("Line be" & Modif_L & "Change " & Before_L(Modif_L)) ~ "

    'Error Text: XML comment is not permitted on this language element

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30569"
    End Function
End Class
