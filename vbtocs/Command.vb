''' <summary>
''' Splits a command string on colons for an upper-cased name, then on commas for options:
''' "run:a,b:c" gives RUN with options a, b and c. Blank input leaves Name unset.
''' </summary>
Public Class Command
    Public Name As String
    Public Options As List(Of String) = New List(Of String)
    Public Sub New(ByVal cmdString As String)

        If cmdString.Trim() <> "" Then


            Dim parts() As String = Split(cmdString, ":")
            Me.Name = parts(0).ToUpper

            For x As Integer = 1 To parts.Length - 1
                Dim opts() As String = Split(parts(x), ",")
                For Each o As String In opts
                    Me.Options.Add(o)
                Next
            Next

        End If
    End Sub

End Class
