Public MustInherit Class ByRefOrByValToken
    Inherits KeywordToken

    Protected Sub New()
        Call MyBase.New()
    End Sub
    ''' <summary>
    ''' Sealed, so ByRef and ByVal tokens both answer true here.
    ''' </summary>
    Public NotOverridable Overrides Function IsByRefOrByValToken() As Boolean
        Return True
    End Function

End Class
