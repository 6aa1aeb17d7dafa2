''' <summary>
''' Matches VB Right calls that have exactly two arguments and whose first argument starts with a
''' string-typed token. They are rewritten as a C# Substring call that takes the last n characters
''' of the string.
''' </summary>
Public Class RightFunction
    Inherits BuiltInStatement

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Methods"
    Public Overrides Function [Match](tc As TokenCollection, startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not Me.IsStatementNamed("Right") Then Return False
            If NbrCallingArguments() <> 2 Then Return False ' exactly 2 arguments
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim arg0 As CallingArgumentTokenCollection = CallingArgument(0)
        Dim arg1 As CallingArgumentTokenCollection = CallingArgument(1)
        Dim arg0Str As String = arg0.ToTargetLanguage()
        ' Arguments that need parentheses when cast are wrapped, so that ".Length" and the
        ' subtraction apply to the whole expression.
        If arg0.NeedsParenthesisToCast Then arg0Str = "(" & arg0Str & ")"

        Dim arg1Str As String = arg1.ToTargetLanguage
        If arg1.NeedsParenthesisToCast Then arg1Str = "(" & arg1Str & ")"

        ' Right(name, 3) becomes "name.Substring(name.Length - 3, 3)". The first argument's text
        ' appears twice, so that expression is evaluated twice.
        Return arg0Str & ".Substring(" & arg0Str & ".Length - " & arg1Str & ", " & arg1.ToTargetLanguage() & ")"
    End Function
#End Region
End Class
