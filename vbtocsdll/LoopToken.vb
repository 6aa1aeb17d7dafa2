Option Explicit On 
Option Strict On
''' <summary>
''' Token for the Loop keyword that ends a Do block.
''' </summary>
Public NotInheritable Class LoopToken
    Inherits KeywordToken


    '* Returns true if this is a LoopToken token 
    Public Overrides Function IsLoopToken() As Boolean
        Return True
    End Function

    '* Returns the keyword that this token handles 
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Loop"
        End Get
    End Property

End Class
