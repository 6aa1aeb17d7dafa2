Public Class CompilerErrorBC30615
    Inherits VBCompilerError

    Public Overrides Function ShouldIgnore() As Boolean
        ' ToUpper makes the match case-insensitive. The error is kept for libraries and ignored
        ' for the executable output types.
        Dim type = Project.OutputType.ToUpper
        Select Case type
            Case "LIBRARY"
                Return False


            Case "WINEXE", "CONSOLE", "WINDOWSFORMS"
                Return True

            ' An unlisted output type reaches ShouldntGetHere and then falls through to return
            ' True, so it is ignored.
            Case Else
                ShouldntGetHere()
        End Select

        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC30615"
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
