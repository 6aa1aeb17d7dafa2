Imports System.CodeDom.Compiler

''' <summary>
''' A collection of CompilerError objects
''' This collection can be used to represent errors or warnings.
''' </summary>
Public NotInheritable Class CompilerErrorCollection
    Inherits VBConverterObjectCollection

    ''' <summary>
    ''' Returns the errors defined by Microsoft by the error number.
    ''' </summary>
    ''' <param name="errorNumber"></param>
    ''' <returns></returns>
    Public Function ErrorsForErrorCode(errorNumber As Integer) As List(Of CompilerErrorAbstract)
        Dim retval As New List(Of CompilerErrorAbstract)
        For Each ce As CompilerErrorAbstract In Contents

            ' Matches on ErrorNumberAsInteger. The result is always a new list, which is empty
            ' when nothing matches.
            If ce.ErrorNumberAsInteger = errorNumber Then
                retval.Add(ce)
            End If
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Returns the number of errors rather than warnings.
    ''' </summary>
    ''' <returns></returns>
    Public Function NumberErrors() As Integer
        Dim retval As Integer = 0
        For Each ce As CompilerErrorAbstract In Contents

            ' Anything not flagged IsWarning counts as an error, so NumberErrors plus
            ' NumberWarnings always equals the collection size.
            If Not ce.CompilerError.IsWarning Then
                retval += 1
            End If
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Number of warnings rather than errors.
    ''' </summary>
    ''' <returns></returns>
    Public Function NumberWarnings() As Integer
        Dim retval As Integer = 0
        For Each cer As CompilerErrorAbstract In Contents

            If cer.CompilerError.IsWarning Then
                retval += 1
            End If
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Sorts the errors according to line number and alphabetically.
    ''' </summary>
    Public Sub SortErrors()
        ' Bubble sort that only swaps neighbours on the same line number, ordering them by
        ' ErrorNumberForSorting. Entries are never moved across different line numbers, so it does
        ' not sort by line itself.
        Dim hasChanged As Boolean
        Do
            hasChanged = False
            ' Starts at 1 because each entry is compared with the one before it; with fewer than
            ' two entries nothing happens.
            For i As Integer = 1 To ContentsCount() - 1

                Dim cer1 As CompilerErrorAbstract = Contents(i) ' the current object
                Dim cer2 As CompilerErrorAbstract = Contents(i - 1) ' the object before it

                If cer1.CompilerError.Line = cer2.CompilerError.Line AndAlso cer1.ErrorNumberForSorting < cer2.ErrorNumberForSorting Then
                    'swap them
                    Dim temp As CompilerErrorAbstract = cer2
                    Contents(i - 1) = Contents(i)
                    Contents(i) = temp
                    hasChanged = True
                End If
            Next
        Loop While hasChanged
    End Sub
    ''' <summary>
    ''' Returns the errors for a given line of code.
    ''' </summary>
    ''' <param name="vbFileName"></param>
    ''' <param name="vbLineNbr"></param>
    ''' <returns></returns>
    Public Function ErrorsForLine(vbFileName As String, vbLineNbr As Integer) As List(Of CompilerErrorAbstract)
        Dim retval As New List(Of CompilerErrorAbstract)
        For Each ce As CompilerErrorAbstract In Contents
            ' AndAlso short-circuits, so entries without a VB file or logical line are skipped
            ' before their members are read.
            If ce.VBFile IsNot Nothing AndAlso ce.LogicalLine IsNot Nothing AndAlso ce.VBFile.FileName = vbFileName AndAlso ce.LogicalLine().LineNumber = vbLineNbr Then

                retval.Add(ce)
            End If
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Returns a List version of this collection
    ''' </summary>
    ''' <returns></returns>
    Public Function List() As List(Of CompilerErrorAbstract)
        ' A fresh list each call, so adding to or removing from it leaves the collection
        ' unchanged.
        Dim retval As New List(Of CompilerErrorAbstract)
        For Each ce As CompilerErrorAbstract In Contents
            retval.Add(ce)
        Next
        Return retval
    End Function

End Class
