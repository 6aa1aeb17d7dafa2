' Handles compiler error CS0119 by choosing a rewrite from the kind word returned by DenotedType.
' For "method", FixLine adds "()" after the name. For "class" or "namespace", it removes the first
' "()" after the column. For "type", it tries a main-form assignment rewrite, then a case
' correction against local declarations, then appending ".ActiveForm" when the name matches a
' Windows Forms class in the project identifiers. Any other kind falls back to MyBase.FixLine.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0119
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String

        Dim lsBefore As String = LineBeforeColumn()
        Dim lsAfter As String = LineAfterColumn()
        Dim lsDenotedType As String = DenotedType() 'like variable, class?
        Select Case lsDenotedType
            Case "method"
                Dim lsExpression As String = ExpressionStartingAt(lsAfter)
                ' The parentheses go before the first "." in the expression, or else before its
                ' first space, or else at its end. For example, lsAfter "Foo.Bar;" with expression
                ' "Foo.Bar" gives "Foo().Bar;".
                Dim ki As Integer = InStr(lsExpression, ".")
                If ki = 0 Then ki = InStr(lsExpression, " ")
                Dim lsAfter2 As String
                ' lsAfter2 is the text after the expression, which assumes lsAfter begins with the
                ' expression.
                If lsAfter.Length > lsExpression.Length Then
                    lsAfter2 = Mid(lsAfter, lsExpression.Length + 1)
                Else
                    lsAfter2 = ""
                End If
                If ki = 0 Then
                    Dim lsFixed As String = lsBefore & lsExpression & "()" & lsAfter2
                    Fixed = True
                    Return lsFixed
                Else
                    Dim lsFixed As String = lsBefore & Left(lsExpression, ki - 1) & "()" & Mid(lsExpression, ki) & lsAfter2
                    Fixed = True
                    Return lsFixed
                End If
            Case "class", "namespace"
                'remove the first "()" after the column
                Dim lsBefore1 As String = LineBeforeColumn()
                Dim lsAfter1 As String = LineAfterColumn()
                ' The first "()" anywhere after the column is removed, so "Foo() x" becomes "Foo
                ' x".
                Dim ki As Integer = InStr(lsAfter1, "()")
                If ki = 0 Then
                    Return MyBase.FixLine
                Else
                    Dim lsFixed As String = lsBefore1 & Left(lsAfter1, ki - 1) & Mid(lsAfter1, ki + 2)
                    Fixed = True
                    Return lsFixed
                End If
            Case "type"
                'apparently, type error text is not generated correctly here
                'The following special case is probably acceptable
                Dim ksText As String = LineText()
                ' Every " = " and every ";" in the line are replaced. For example, "this.MainForm
                ' = Form1;" becomes "this.MainForm = new Form1();".
                If ModCommon.StripWhitespace(ksText) Like "this.MainForm*" Then
                    ksText = Replace(ksText, " = ", " = new ")
                    ksText = Replace(ksText, ";", "();")
                    Fixed = True
                    Return ksText
                End If
                Dim lsPrefix As String = Left(lsAfter, IdentifierLength(lsAfter))
                Dim lsFixed As String
                Dim ll As LogicalLine = Me.LogicalLine
                If Not ll Is Nothing Then
                    If Not ll.ContainingRoutineLine Is Nothing Then
                        If Not lsBefore Like "*." Then
                            Dim lrl As RoutineLineAbstract = ll.ContainingRoutineLine
                            For Each lll As VariableDeclarationLine In lrl.AllVariableDeclarationLines.Contents
                                For Each lvc As VariableConstantDefinition In lll.Definitions.Contents
                                    Dim lsName As String = lvc.Name.ToTargetLanguage("")
                                    ' Same case-only match as in CS0118. Because of the Exit via
                                    ' Return, the first local whose name differs from lsPrefix
                                    ' only in case supplies the spelling.
                                    If lsName.ToUpper = lsPrefix.ToUpper AndAlso lsName <> lsPrefix Then
                                        Fixed = True
                                        lsFixed = lsBefore
                                        If Not lsBefore Like "*." AndAlso Not lsBefore Like "*(" Then
                                            lsFixed &= " "
                                        End If
                                        lsFixed &= lsName & Mid(lsAfter, lsName.Length + 1)
                                        Return lsFixed
                                    End If
                                Next
                            Next
                        End If
                    End If
                    ' This lookup runs only when a logical line exists. The first identifier match
                    ' that is a Windows Forms class gets ".ActiveForm" after its name, so
                    ' "Form1.Text" becomes "Form1.ActiveForm.Text".
                    If Not Project Is Nothing Then
                        Dim llc As LogicalLineCollection = Project.Identifiers.Find(lsPrefix)
                        For Each lc As LogicalLine In llc.Contents
                            If lc.IsClassLine AndAlso DirectCast(lc, ClassLine).IsWindowsForm Then
                                lsFixed = lsBefore & Left(lsAfter, lsPrefix.Length) & ".ActiveForm" & Mid(lsAfter, lsPrefix.Length + 1)
                                Fixed = True
                                Return lsFixed
                            End If
                        Next
                    End If
                End If
                Return MyBase.FixLine
            Case Else
                Return MyBase.FixLine
        End Select
    End Function

    Private Function DenotedType() As String
        Try
            ' For VS2008 or later, the method kind is recognised by phrase, with or without
            ' quotes.
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                If ErrorText.Contains("is a 'method'") OrElse ErrorText.Contains("is a method") Then
                    Return "method"
                End If
            End If
            ' Outside VS2003, the kind is the fourth word with commas removed. For VS2003, it is
            ' the word two after "denotes a", with quotes stripped. The check ki + 2 < UBound
            ' requires at least one more word after that one.
            If Project.IsNotVS2003 Then
                Return Replace(ErrorTextWord(3), ",", "")
            Else
                Dim asText() As String = ErrorText.Trim.Split(" "c)
                For ki As Integer = 0 To UBound(asText)
                    If asText(ki) = "denotes" AndAlso ki + 2 < UBound(asText) AndAlso asText(ki + 1) = "a" Then
                        Return Replace(asText(ki + 2), "'", "")
                    End If
                Next
                Return ""
            End If
        Catch ex As Exception
            ' Any failure, such as too few words, falls back to the raw fourth word.
            Return ErrorTextWord(3)
        End Try
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0119"
    End Function
End Class
