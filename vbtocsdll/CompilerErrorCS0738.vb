''' <summary>
''' Handles C# error CS0738 by reading the class, member and expected return type out of the error
''' text. It then finds the matching event line in the project and sets its forced handler name to
''' that return type. When that happens, the event line is reconverted and ForceFix reports True.
''' Every path ends in the base FixLine.
''' </summary>
Public Class CompilerErrorCS0738
    Inherits CSharpCompilerError

    Private TypeName As String
    Private MemberName As String
    Private MethodName As String
    Private InterfaceMember As String
    Private ReturnType As String

    Private _ForceFix As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        LineBeforeColumn()
        LineAfterColumn()

        ' Reset on every call so ForceFix reflects only this attempt.
        _ForceFix = False

        ParseErrorText()

        If MethodName Is Nothing Then
            Return MyBase.FixLine
        End If

        ' The first dotted segment is the class and the last is the member; "C.M()" gives "C" and
        ' "M()".
        Dim a() As String = Split(MethodName, ".")
        Dim cName As String = a(0)
        Dim mName As String = a(UBound(a))
        If Project Is Nothing Then
            Return MyBase.FixLine
        End If

        Dim e As EventLine = Nothing
        For Each c As ClassLine In Project.ClassesNamed(cName)
            e = c.EventLineNamed(mName)
            If e IsNot Nothing Then
                Exit For
            End If
        Next
        If e Is Nothing Then
            Return MyBase.FixLine
        End If

        ' An already matching handler name needs no change.
        If e.ForcedEventHandlerName = ReturnType Then
            Return MyBase.FixLine
        End If

        ' Names ending in a literal "<T>" are left untouched.
        If e.ForcedEventHandlerName Like "*<T>" Then
            Return MyBase.FixLine
        End If

        e.ForcedEventHandlerName = ReturnType
        e.ReconvertLogicalLine()
        Fixed = True
        _ForceFix = True

        Return MyBase.FixLine

    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return _ForceFix
    End Function

    ''' <summary>
    ''' Splitting on quotes alternates plain text and quoted names, so each known phrase's
    ''' neighbours are the names. "'C.M()' cannot implement 'I.M()'" gives MethodName "C.M()" and
    ''' InterfaceMember "I.M()".
    ''' </summary>
    Private Function ParseErrorText()
        Dim a() As String = Split(ErrorText, "'")
        For j As Integer = 0 To a.Length - 1
            Dim fld As String = a(j).Trim
            Select Case fld
                Case "does not implement interface member"
                    If j > 0 Then
                        TypeName = a(j - 1)
                    End If
                    MemberName = a(j + 1)
                Case "cannot implement"
                    MethodName = a(j - 1)
                    InterfaceMember = a(j + 1)
                Case "because it does not have the matching return type of"
                    ReturnType = a(j + 1)
            End Select
        Next
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0738"
    End Function
End Class
