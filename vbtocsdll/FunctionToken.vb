' Keyword token for Function. It carries an IsIterator flag that starts False and is set from
' outside.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class FunctionToken
    Inherits KeywordToken


    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsFunctionToken() As Boolean
        Return True
    End Function

    Private _isIterator As Boolean = False
    Public Overrides Property IsIterator() As Boolean
        Get
            Return _isIterator
        End Get
        Set(ByVal value As Boolean)
            _isIterator = value
        End Set
    End Property

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Function"
        End Get
    End Property
End Class
