''' <summary>
''' Splits the tokens of a Using statement into one UsingDefinition per comma-separated resource.
''' Commas separate resources only at depth zero of both parentheses and array brackets, so Using a
''' As New T(1, 2), b = x yields two definitions. Attribute blocks are skipped.
''' </summary>
Public Class UsingDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        Me.New()

        Dim defStartIndex As Integer = startIndex
        Dim parenCount As Integer = 0
        Dim arrayCount As Integer = 0
        For k As Integer = startIndex To endIndex
            Dim token As Token = line.Tokens.Contents(k)

            If token.IsAttributeStartToken() Then
                For j As Integer = k + 1 To endIndex
                    If line.Tokens(j).IsAttributeEndToken() Then
                        ' Moving k to the attribute end skips commas inside the attribute. The
                        ' token variable still holds the attribute start for the depth checks
                        ' below.
                        k = j
                        Exit For
                    End If
                Next
            End If

            If token.IsArrayStartToken() Then arrayCount += 1
            If token.IsArrayEndToken() Then arrayCount -= 1
            If token.IsLeftParenToken Then parenCount += 1
            If token.IsRightParenToken Then parenCount -= 1

            If token.IsCommaToken AndAlso arrayCount = 0 AndAlso parenCount = 0 Then
                AddDefinition(line, defStartIndex, k - 1)
                defStartIndex = k + 1
            End If
        Next 'k
        ' The last definition has no trailing comma, so it is added after the loop. An empty range
        ' still produces one definition.
        AddDefinition(line, defStartIndex, endIndex)
    End Sub

    Private Sub AddDefinition(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        MyBase.Add(New UsingDefinition(line, startIndex, endIndex))
    End Sub

End Class
