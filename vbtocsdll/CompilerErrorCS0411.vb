''' <summary>
''' Repairs C# error CS0411, where a call's type arguments cannot be inferred, by making the call's
''' first argument a lambda with a fresh parameter. Any line it cannot handle goes to the base
''' FixLine.
''' </summary>
Public Class CompilerErrorCS0411
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim line As String = LineAfterColumn().Trim
        Dim beforeColumn As String = LineBeforeColumn()
        Dim v As String = IdentifierStartingAt(ErrorTextWord(5))
        Dim vS As String() = Split(v, ".")
        v = vS(UBound(vS))
        ' The method name is the last dotted part of the identifier in the error text. ix is a
        ' 1-based position for Mid and Left, and 0 means not found.
        Dim ix As Integer = SearchTargetLineFor(line, v & "(")
        If ix = 0 Then
            Return MyBase.FixLine
        End If

        ' Skips arguments that already begin with a one-letter parameter and " =>", and empty
        ' argument lists.
        If Mid(line, ix + v.Length + 1) Like "? =>*" OrElse _
          Mid(line, ix + v.Length + 1, 1) = ")" Then
            Return MyBase.FixLine
        End If
        If LogicalLine() Is Nothing Then Return MyBase.FixLine

        Dim s2 As String = LogicalLine.MakeUniqueVariableName("a")

        ' Example: v = Select, line Select(Name) and s2 = a give Select(a => Name), placed after
        ' the text before the error column.
        Dim result As String = beforeColumn + Left(line, ix + v.Length) & s2 & " => "
        If Mid(line, ix + v.Length + 1) Like "? =>*" Then
            result &= Mid(line, ix + v.Length + 5)
        Else
            result &= Mid(line, ix + v.Length + 1)
        End If
        Fixed = True
        Return result
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0411"
    End Function
End Class
