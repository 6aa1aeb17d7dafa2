Public Class CompilerErrorBC30691
    Inherits VBCompilerError

    Public Overrides Function ShouldIgnore() As Boolean
        ' Ignored only when InApplicationDesignerVBFile is true; every other occurrence is kept
        ' and handled as the base class decides.
        If InApplicationDesignerVBFile() Then
            Return True
        End If
        Return False
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "BC30691"
    End Function

    ''' <summary>
    ''' Create a new instance of this object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Create a new instance and set some properties
    ''' </summary>
    ''' <param name="ce"></param>
    ''' <param name="project"></param>
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

End Class
