''' <summary>
''' A named value attached to a converted line.
''' </summary>
Public Class LineAttribute
    Public Name As String
    Public Value As String
End Class
