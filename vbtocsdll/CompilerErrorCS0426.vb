''' <summary>
''' Repairs CS0426 by cutting the last qualifier segment that sits just before the error column and
''' then rejoining the line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0426
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim t As String = LineAfterColumn().Trim
        Dim c As String = LineBeforeColumn()
        Dim sa() As String = Split(c, ".")

        ' Acts only when the text before the column ends in a dot and has an earlier segment;
        ' otherwise the base repair runs.
        If sa(UBound(sa)) = "" AndAlso UBound(sa) > 0 Then
            Dim tok As String = sa(UBound(sa) - 1)
            sa = Split(tok, " ")
            tok = sa(UBound(sa))
            sa = Split(tok, "(")
            tok = sa(UBound(sa))
            ' For "x = new A.B." the segment is "B", and cutting it with its dot leaves "x = new
            ' A.".
            c = Left(c, c.Length - tok.Length - 1)

            If t Like "EventHandler(*" AndAlso c Like "* += new *." Then
                Dim i As Integer = InStr(c, " += new ")
                If i > 0 Then
                    ' Keeps text up to and including " += new ", so the whole qualified type
                    ' before EventHandler( is dropped.
                    c = Left(c, i + 7)
                End If
            End If

            Fixed = True
            Return c & t
        End If

        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0426"
    End Function

End Class
