''' <summary>
''' Repairs CS0446 on foreach lines by inserting "()" at the position matched to the first opening
''' parenthesis. Any line that is not a foreach, or a failed search, falls back to the base repair.
''' </summary>
Public Class CompilerErrorCS0446
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim line As String = LineAfterColumn().Trim
        Dim lbc As String = LineBeforeColumn()

        ' In a Roslyn build under VS2015 or later the column may fall inside the foreach. The
        ' whole statement is then rebuilt into line, so the search covers all of it, and lbc
        ' becomes empty.
        If Not Project Is Nothing AndAlso Project.IsVS2015OrGreater AndAlso ApplicationSettings.UseRoslyn AndAlso _
            lbc Like "foreach*" AndAlso Not line Like "foreach*" Then
            line = lbc & line
            lbc = ""
        End If

        If line Like "foreach*" Then

            Dim target As Integer = SearchTargetLineFor(line, "(")
            If target > 0 Then
                target = FindMatchingRightParen(line, target - 1)
                If target > 0 Then
                    ' Splits the line at the returned position and inserts "()" there.
                    Dim r As String = lbc & Left$(line, target) & "()" & Mid$(line, target + 1)
                    Fixed = True
                    Return r
                End If
            End If
        End If

        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0446"
    End Function

End Class
