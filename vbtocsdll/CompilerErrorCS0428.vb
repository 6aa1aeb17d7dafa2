Public Class CompilerErrorCS0428
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Adds "()" after the method group named in the error, so the method is invoked rather
    ''' than assigned.
    ''' </summary>
    Public Overrides Function FixLine() As String
        ' Typically the converted C# line looks like this:
        ' ctrl = delegate
        '      Leave ("A method name can not be converted to a delegate.")
        ' 
        ' This often gets translated into this C# line:
        ' ctrl = delegate;  ///// ***
        '
        '  (186,24): error CS0428: Cannot convert method group 'MyLeave' to non-delegate type 'object'. Did you intend to invoke the method? 

        Dim line As String = LineAfterColumn.Trim
        Dim lbc As String = LineBeforeColumn()
        Dim groupName As String = MethodGroupName()
        Dim target As Integer = SearchTargetLineFor(line, groupName)
        ' The name does not occur in the line, so nothing is rewritten here.
        If target <= 0 Then Return MyBase.FixLine()

        Dim nextChar As String = Mid$(line, target + groupName.Length).Trim
        Dim rightPos As Integer = 0
        Dim c As String = Mid$(line, target + groupName.Length, 1)
        ' A generic name such as "MyLeave<T>" gets its parentheses after the matching ">", not
        ' between the name and its type arguments.
        If c = "<" Then
            Dim ltgt As Integer = FindMatchingGreaterThan(line, target + groupName.Length - 1)
            If ltgt > -1 Then
                rightPos = ltgt + 2
            End If
        Else
            ' Example: for "ctrl = MyLeave;" target is 8 and rightPos is 15, giving "ctrl =
            ' MyLeave();".
            rightPos = target + groupName.Length
        End If

        Dim r As String = lbc & Left$(line, rightPos - 1) & "()" & Mid$(line, rightPos)

        Fixed = True
        Return r
    End Function

    Private Function MethodGroupName() As String
        ' The method group name is the fourth word of the error text, as in the sample above.
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0428"
    End Function

End Class
