' Holds LogicalLine entries and offers three operations: insertion by object position, lookup of
' every entry that shares an original source line number, and a range test on line numbers. The
' lookup and the range test read the last entry (and, for the range test, the first) to get their
' bounds. Both therefore rely on the entries staying sorted by OriginalLineNumber and by
' LineNumber.
Option Explicit On 
Option Strict On
Public Class LogicalLineCollection
    Inherits LineCollection

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' The new line goes directly after the entry that is the same object as insertAfter; if no
    ''' entry matches by reference, nothing is inserted.
    ''' </summary>
    Public Sub InsertLine(ByVal line As LogicalLine, ByVal insertAfter As LogicalLine)
        Dim i As Integer
        For i = 0 To ContentsCount() - 1
            If CType(Contents(i), LogicalLine) Is insertAfter Then
                Insert(i + 1, line)
                Exit For
            End If
        Next
    End Sub

    '* Returns a LogicalLineCollection, which contains all the LogicaLines which relates to @origLineNumber 
    Public Function LogicalLinesForOriginalLineNbr(ByVal origLineNumber As Integer) As LogicalLineCollection

        Dim col As New LogicalLineCollection
        Dim i As Integer
        Dim ll As LogicalLine


        ll = CType(Contents(ContentsCount() - 1), LogicalLine)
        Dim x As Integer
        Dim y As Integer

        x = ll.OriginalLineNumber()
        y = ll.LineNumber()

        Dim loc As Integer

        loc = CInt((origLineNumber * y) / x)

        If loc > ContentsCount() - 1 Then
            Return col
        End If

        ll = CType(Contents(loc), LogicalLine)
        x = ll.OriginalLineNumber()

        If x >= origLineNumber Then
            ' Entries after an estimate on the requested number may share it, so the backward
            ' scan starts from the last of them.
            While loc < ContentsCount() - 1 AndAlso CType(Contents(loc + 1), LogicalLine).OriginalLineNumber() = origLineNumber
                loc += 1
            End While
            ' The backward scan adds matches in descending index order and stops at the first
            ' entry whose original number is below the requested one.
            For i = loc To 0 Step -1
                ll = CType(Contents(i), LogicalLine)
                If ll.OriginalLineNumber() = origLineNumber Then
                    col.Add(ll)
                ElseIf ll.OriginalLineNumber() < origLineNumber Then
                    Exit For
                End If
            Next

        Else
            ' The estimate landed before the requested number, so the scan moves forward until an
            ' entry's original number exceeds it.
            For i = loc To ContentsCount() - 1
                ll = CType(Contents(i), LogicalLine)
                If ll.OriginalLineNumber() = origLineNumber Then
                    col.Add(ll)
                ElseIf ll.OriginalLineNumber() > origLineNumber Then
                    Exit For
                End If
            Next
        End If


        Return col

    End Function

    Public Function ContainsLineNumber(ByVal lineNbr As Integer) As Boolean

        If ContentsCount() = 0 Then
            Return False
        End If

        Dim ll As LogicalLine

        ll = CType(Contents(0), LogicalLine)
        Dim loLine As Integer = ll.LineNumber()

        ' Only the bounds are compared, so any number between the first and last entries'
        ' LineNumber counts as contained, even if no entry carries it.
        If lineNbr < loLine Then
            Return False
        End If

        ll = CType(Contents(ContentsCount() - 1), LogicalLine)
        Dim hiLine As Integer

        hiLine = ll.LineNumber()

        If lineNbr > hiLine Then
            Return False
        End If

        Return True
    End Function

End Class
