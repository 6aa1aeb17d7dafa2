''' <summary>
''' Attribute list on a function's return value, converted with the C# "return:" target.
''' </summary>
Public NotInheritable Class ReturnAttributeTokenCollection
    Inherits AttributeTokenCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region

#Region "Methods"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim retStr As String = MyBase.ToTargetLanguage()
        ' cs for return values requires "return" prepended.
        If retStr = "" Then Return ""
        ' The target is inserted after the first character, the opening bracket, so
        ' "[MarshalAs(x)]" becomes "[return: MarshalAs(x)]".
        retStr = Left(retStr, 1) & "return: " & Mid(retStr, 2)

        Return retStr
    End Function
#End Region
End Class
