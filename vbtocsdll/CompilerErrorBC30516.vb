Option Strict Off
Option Explicit On

''' <summary>
''' Only binds this error code; an enum like the one in the example gets the VBCompilerError
''' defaults, with no override here.
''' </summary>
Public Class CompilerErrorBC30516
    Inherits VBCompilerError
    'Line: Enum IVrfy_supportFlags
    'Enum IVrfy_supportFlags
    '	Implementation = 0x00000000
    '	Automation = 0x00000001
    '	DynamicSource = 0x00000002
    '	EnterChangeCapable = 0x00000004
    '	Static = 0x00000008
    '	WithForms = 0x00000010
    'End Enum

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30516"
    End Function

End Class
