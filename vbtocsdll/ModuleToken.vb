''' <summary>
''' Keyword token for Module, read as "Module" in source and written out as "class", since a module
''' becomes a C# class.
''' </summary>
Public NotInheritable Class ModuleToken
    Inherits KeywordToken

#Region "Class Model Behavior"
    Public Overrides Function IsModuleToken() As Boolean
        Return True
    End Function
#End Region

#Region "Translation"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Module"
        End Get
    End Property
#End Region

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "class"
    End Function
End Class
