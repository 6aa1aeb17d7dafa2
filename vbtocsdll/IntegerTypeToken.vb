''' <summary>
''' An integer literal type. Syntax can be...
'''   []digits (defaults to being signed integers)
'''   []digitss (stored as a signed short)
''' </summary>
''' <remarks></remarks>
Public MustInherit Class IntegerTypeToken
    Inherits NumericToken
    ''' <summary>
    ''' Default constructor to be used by serializer.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Conversion constructor to be used for changing tokens.
    ''' </summary>
    ''' <param name="t">Token to convert</param>
    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

#Region "Type Checks"

    Public Overrides Function IsIntegerTypeToken() As Boolean
        Return True
    End Function

#End Region

#Region "Initialization"

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

#End Region

#Region "Convert to C#"

    ''' <summary>
    ''' Every integer literal reports System.Int32 as its type. IntegerToken does not override this,
    ''' so a short-suffixed literal also reports Integer.
    ''' </summary>
    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Integer))
    End Function

    ''' <summary>
    ''' Defers to NumericToken's conversion; IntegerToken overrides this.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return MyBase.ToTargetLanguage
    End Function

#End Region

End Class
