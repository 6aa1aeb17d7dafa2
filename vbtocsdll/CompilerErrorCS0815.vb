''' <summary>
''' Repairs a C# CS0815 error, a method group assigned to an implicitly typed variable, by turning
''' the group into a call. When the error text names a method group, the error line itself gets ()
''' after .Count or before its final semicolon. Otherwise the following target lines of the same
''' logical line are scanned for the same patterns. When one CS0815 fix is already recorded for the
''' target line, the trailing () is removed again. Edits to those following lines set
''' shouldForceFix, which ForceFix reports.
''' </summary>
Public NotInheritable Class CompilerErrorCS0815
    Inherits CSharpCompilerError

    Private Const semicolon As String = ";"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Set only when a following line was edited, because the text returned in that case comes from
    ''' MyBase.FixLine and not from an edit made here.
    ''' </summary>
    Dim shouldForceFix As Boolean = False

    Public Overrides Function FixLine() As String
        Dim s As String = LineAfterColumn()
        Dim front As String = LineBeforeColumn()

        If ErrorTextWord(2) = "method" AndAlso ErrorTextWord(3) = "group" Then
            Dim countLocation As Integer = ModCommon.SearchTargetLineFor(s.ToUpper(), ".COUNT")
            If countLocation <> 0 Then
                ' If Count is already followed by an opening parenthesis, nothing is changed here
                ' and control moves on to the continuation-line scan.
                If Mid(s, countLocation).ToUpper() Like ".COUNT(*" Then
                Else
                    ' countLocation is the position of the six-character .COUNT, so Left(s,
                    ' countLocation + 5) ends on the T. For s = x.Count; countLocation is 2, which
                    ' gives x.Count + () + ;.
                    Dim newS As String = front + Left(s, countLocation + 5) + "()" + Mid(s, countLocation + 6)
                    FixMethod = ModFixMethod.FixMethod.CS0815_Method_Group_Count
                    Fixed = True
                    Return newS
                End If
            Else
                ' Without a .Count, parentheses go just before a trailing semicolon, so y.Total;
                ' becomes y.Total();. A line that does not end in a semicolon falls through to the
                ' scan.
                s = RTrim(s)
                If Right(s, 1) = semicolon Then
                    Dim newS As String = front + Left(s, s.Length - 1) + "();"
                    FixMethod = ModFixMethod.FixMethod.CS0815_Method_Group
                    Fixed = True
                    Return newS
                End If
            End If
        End If

        Dim line As LogicalLine = LogicalLine()
        If line IsNot Nothing Then
            Dim nextLine As vbtocs.TargetLine = CType(TargetLine.NextTargetLine, vbtocs.TargetLine)
            ' Only target lines built from the same logical line are examined. The first line that
            ' belongs to another logical line ends the scan.
            Do While nextLine IsNot Nothing AndAlso nextLine.LogicalLine Is line
                Dim countLocation As Integer = ModCommon.SearchTargetLineFor(nextLine.Text.ToUpper(), ".COUNT")
                If countLocation <> 0 AndAlso Not Mid(nextLine.Text, countLocation).ToUpper() Like ".COUNT(*" Then
                    nextLine.Text = Left(nextLine.Text, countLocation + 5) + "()" + Mid(nextLine.Text, countLocation + 6)
                    Fixed = True
                    shouldForceFix = True
                    FixMethod = ModFixMethod.FixMethod.CS0815_Linq_Count
                    Return MyBase.FixLine()
                End If
                nextLine.Text = RTrim(nextLine.Text)
                If Right(nextLine.Text, 1) = semicolon Then
                    ' With no CS0815 fix recorded yet, () is added. With exactly one recorded and
                    ' the line already ending in ();, those parentheses are taken back out.
                    If TargetLine.Fixes.ErrorNumberOccurences(815) = 0 Then
                        nextLine.Text = Left(nextLine.Text, nextLine.Text.Length - 1) + "();"
                        Fixed = True
                        shouldForceFix = True
                        FixMethod = ModFixMethod.FixMethod.CS0815_Linq
                        Return MyBase.FixLine()
                    ElseIf TargetLine.Fixes.ErrorNumberOccurences(815) = 1 AndAlso nextLine.Text Like "*();" Then
                        nextLine.Text = Left(nextLine.Text, nextLine.Text.Length - 3) + semicolon
                        Fixed = True
                        shouldForceFix = True
                        FixMethod = ModFixMethod.FixMethod.CS0815_Undo_Parens
                        Return MyBase.FixLine()
                    End If
                End If
                nextLine = CType(nextLine.NextTargetLine, vbtocs.TargetLine)
            Loop
        End If

        Return MyBase.FixLine()
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return shouldForceFix
    End Function

    Public Function Suffix() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0815"
    End Function
End Class
