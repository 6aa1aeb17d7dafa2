''' <summary>
''' Repairs CS1593 in VS2008-or-later projects by turning a parameterless lambda "() =&gt;" at the
''' error column into "_ =&gt;", but only when NbrArguments, read from ErrorTextWord(5), is 0. Every
''' other case goes to the base FixLine.
''' </summary>
Public Class CompilerErrorCS1593
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Private Function NbrArguments() As Integer
        Return CInt(ErrorTextWord(5))
    End Function

    Public Overrides Function FixLine() As String
        Dim leftOfColumn As String
        Dim rightOfColumn As String

        leftOfColumn = LineBeforeColumn()
        rightOfColumn = LineAfterColumn()

        'IF VS2008 or greater is used
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
            If rightOfColumn Like "() =>*" OrElse rightOfColumn Like "()=>*" Then
                If NbrArguments() = 0 Then
                    Dim fixedLine As String

                    ' Example: left "f = " and right "() => Go();" give "f = _ => Go();".
                    fixedLine = leftOfColumn & "_" & Mid(rightOfColumn, 3)

                    Fixed = True
                    Return fixedLine
                End If
            End If
        End If

        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1593"
    End Function
End Class
