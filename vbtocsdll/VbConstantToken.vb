''' <summary>
''' Abstract keyword token base for constants; its constructor does nothing.
''' </summary>
Public MustInherit Class VbConstantToken
    Inherits KeywordToken

    Protected Sub New()
       
    End Sub

End Class
