''' <summary>
''' Shared base for relational operator tokens. It gives every one of them precedence 9, so
''' expression handling ranks all comparisons at the same level.
''' </summary>
Public MustInherit Class RelationalOperatorToken
    Inherits OperatorToken

#Region "Constructors"
    Protected Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Methods"
    Public Overrides Function IsRelationalOperatorToken() As Boolean
        Return True
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        ' This single value is shared by all relational operators; subclasses do not override it
        ' here.
        Return 9
    End Function
#End Region
End Class
