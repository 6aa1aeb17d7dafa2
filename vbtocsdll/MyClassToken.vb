''' <summary>
''' Keyword token for MyClass; it supplies the type check and keyword text but no ToTargetLanguage
''' override of its own.
''' </summary>
Public NotInheritable Class MyClassToken
    Inherits KeywordToken

#Region "Class Model Behavior"
    Public Overrides Function IsMyClassToken() As Boolean
        Return True
    End Function
#End Region

#Region "Translation"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "MyClass"
        End Get
    End Property
#End Region

End Class
