' Rewrites a constant's literal text so float constants carry an F suffix; other types return
' unchanged.
Option Explicit On
Option Strict On

Imports VB = Microsoft.VisualBasic


Partial Public Module ModMain

    Public Function ConvertConstant(ByVal typeStr As String, ByVal valueStr As String) As String

        If typeStr = "float" Then
            ' A literal with a decimal point ending in a digit gains F, e.g. 1.5 becomes 1.5F.
            If IsNumericLiteral(valueStr) AndAlso InStr(valueStr, ".") > 0 AndAlso Right(valueStr, 1) Like "[0-9]" Then
                valueStr = valueStr + "F"
            ElseIf valueStr.Length > 1 Then
                ' A trailing D or M becomes F if IsNumericLiteral accepts the rest, e.g. 2D
                ' becomes 2F.
                If Right(valueStr, 1) = "D" OrElse Right(valueStr, 1) = "M" Then
                    If IsNumericLiteral(Left(valueStr, valueStr.Length - 1)) Then
                        valueStr = Left(valueStr, valueStr.Length - 1) + "F"
                    End If
                End If
            End If
        End If
        Return valueStr
    End Function


End Module
