''' <summary>
''' Ignores this error only for one exact trimmed line text. Otherwise it looks at the trimmed line
''' first. A line starting "public ;static " or "static ;public " (15 characters each) is rebuilt as
''' "public static " followed by everything from character 16 on. Failing that, if the text before
''' the column ends in " is ", the three characters "is " are replaced with "== ". Any other case
''' falls back to the base fix.
''' </summary>
Public Class CompilerErrorCS1031
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ShouldIgnore() As Boolean
        If LineText.Trim = "myType = typeof(new.frmMain;" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1031"
    End Function

    Public Overrides Function FixLine() As String
        Dim line As String = LineText.Trim
        If line Like "public ;static *" OrElse line Like "static ;public *" Then
            Dim fixedLine As String = "public static " & Mid(line, 16)
            Fixed = True
            Return fixedLine
        End If

        Dim beforeLine As String = LineBeforeColumn()
        Dim afterLine As String = LineAfterColumn()

        If beforeLine Like "* is " Then
            Dim fixedLine As String = Strings.Left(beforeLine, beforeLine.Length - 3) & "== " & afterLine
            Fixed = True
            Return fixedLine
        Else
            Return MyBase.FixLine()
        End If
    End Function
End Class
