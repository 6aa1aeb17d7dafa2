Public Class CompilerErrorBC30456
    Inherits VBCompilerError

    Public Overloads Overrides Function ShouldIgnore() As Boolean

        ' Only the last path segment is compared, so the match is on the file name whatever folder
        ' it sits in.
        Dim parts() As String = Split(CompilerError.FileName, "\")
        Select Case parts(UBound(parts))
            Case "Application.Designer.vb"
                Return True

            Case "AssemblyInfo.vb"
                ' In AssemblyInfo.vb only this exact message is ignored; any other BC30456 text
                ' there is kept.
                If ErrorText() = "'ConstrainedExecution' is not a member of 'Runtime'." Then
                    Return True
                End If
        End Select

        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC30456"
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
