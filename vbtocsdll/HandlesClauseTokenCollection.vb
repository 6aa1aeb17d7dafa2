''' <summary>
''' Token collection for a Handles clause; both constructors defer to TokenCollection and add
''' nothing.
''' </summary>
Public NotInheritable Class HandlesClauseTokenCollection
    Inherits TokenCollection
    Public Sub New()
        'no custom stuff
    End Sub
    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
        'no custom stuff
    End Sub
End Class
