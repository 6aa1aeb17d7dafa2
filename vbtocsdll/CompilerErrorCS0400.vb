Public Class CompilerErrorCS0400
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Rewrites only a "global::" qualifier in front of My.Resources.Culture when the missing
    ''' name is My; every other CS0400 goes to the base fix.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim t As String = LineAfterColumn.Trim
        Dim c As String = LineBeforeColumn()

        If c Like "*global::" AndAlso t Like "My.Resources.Culture*" AndAlso Identifier() = "My" Then
            ' Drops the 8 characters of "global::" and keeps t from position 13, just after
            ' "My.Resources": "global::My.Resources.Culture" becomes
            ' "My.Resources.MyResources.Culture".
            Dim r As String = Left(c, c.Length - 8) & "My.Resources.MyResources" & Mid(t, 13)
            Fixed = True
            Return r
        Else
            Fixed = False
            Return MyBase.FixLine()
        End If
    End Function

    Private Function Identifier() As String
        ' Given an error like this:
        '  (35,20): error CS0400: The type or namespace name 'MySettings' could not be found in the global namespace (are you missing an assembly reference?)
        ' this function returns 'MySettings'

        Return ErrorTextWord(5)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0400"
    End Function

End Class
