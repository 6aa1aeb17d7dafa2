''' <summary>
''' Binary integer literal such as "&amp;B1010" (VS2017 and later); C# writes it as 0b1010.
''' </summary>
Public NotInheritable Class BinaryLiteralToken
    Inherits IntegerTypeToken
    Public Overrides Function IsBinaryLiteralToken() As Boolean
        Return True
    End Function
    Public Sub New()
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, InAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute, pos)
    End Sub
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' The "&B" prefix and the VB type suffix are removed; an unsigned suffix keeps a U. For
        ' example, "&B1010" gives "0b1010" and "&B1_0UI" gives "0b1_0U".
        Dim digits As String = Mid(Value, 3)
        Dim suffix As String = ""
        Do While digits.Length > 0 AndAlso "SILU%&".IndexOf(Char.ToUpper(digits.Chars(digits.Length - 1))) >= 0
            suffix = Char.ToUpper(digits.Chars(digits.Length - 1)) & suffix
            digits = Left(digits, digits.Length - 1)
        Loop
        Dim s As String = "0b" & digits
        If suffix.Contains("U") Then s &= "U"
        Return s
    End Function
End Class
