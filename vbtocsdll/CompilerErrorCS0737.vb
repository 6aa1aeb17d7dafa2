' Repairs C# error CS0737 by prefixing "public" to the first target line of the class routine
' named in the error, provided that routine has an Implements clause. ForceFix always returns
' True.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS0737
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim MName As String = MemberName()

        If Me.LogicalLine IsNot Nothing AndAlso Me.LogicalLine.IsClassLine() Then
            With CType(Me.LogicalLine, ClassLine)
                For Each l In .AllRoutineLineAbstractLines.Contents
                    Dim p As RoutineLineAbstract = CType(l, RoutineLineAbstract)
                    ' Requiring Implements leaves a same-named routine that implements nothing
                    ' untouched. Only the first match is changed.
                    If p.Name.ToTargetLanguage("") = MName AndAlso p.Implements IsNot Nothing Then
                        Dim T1 As TargetLine = CType(p.TargetLines.Item(0), TargetLine)
                        T1.Text = "public " & T1.Text
                        Fixed = True
                        Return MyBase.FixLine
                    End If
                Next
            End With
        End If
        Return MyBase.FixLine
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Private Function MemberName() As String
        Dim arr() As String = Split(ErrorText, "'")
        ' The second-to-last apostrophe piece is the last quoted name. For example, in
        ' "...'I.M()'. 'Cls.M()' cannot implement..." that piece is "Cls.M()", which gives "M()"
        ' and then "M".
        arr = Split(arr(UBound(arr) - 1), ".")
        Return Split(arr(UBound(arr)), "(")(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0737"
    End Function
End Class
