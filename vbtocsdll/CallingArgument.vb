''' <summary>
''' One value passed in a call, in the position it was written.
''' </summary>
Public Class CallingArgument
    Inherits VBConverterObject

    Public Value As CallingArgumentTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal value As CallingArgumentTokenCollection)
        Me.Value = value
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Value Is Nothing Then Return ""
        Return Value.ToTargetLanguage(qualifier)
    End Function

End Class
