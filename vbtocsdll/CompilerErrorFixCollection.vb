''' <summary>
''' Counts the fix records whose error number, compared in its integer form, matches the given code.
''' Any exception, such as a record without an error, goes to HandleException and the count becomes
''' 0.
''' </summary>
Public NotInheritable Class CompilerErrorFixCollection
    Inherits VBConverterObjectCollection
    Public Sub New()
        MyBase.New()
    End Sub

    Public Function ErrorNumberOccurences(ByVal errorCode As Integer) As Integer

        Try
            Dim ceff As CompilerErrorFix
            Dim count As Integer

            count = 0
            For Each ceff In Contents
                If ceff.CompilerError.ErrorNumberAsInteger = errorCode Then
                    count = count + 1
                End If
            Next
            Return count
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return 0
    End Function
End Class
