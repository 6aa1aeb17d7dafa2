Option Strict Off
Option Explicit On

Public Class CompilerErrorBC2000
    Inherits VBCompilerError
    'Line: Spelling error

    '  Tools -> Options -> TextEditor -> Basic -> Miscellaneous -> Spell Check User Options -> Use Spell Checking -> Uncheck

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Always kept out of reports, whatever the message; no line repair is attempted.
    ''' </summary>
    Public Overrides Function ShouldReport() As Boolean
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC2000"
    End Function
End Class
