''' <summary>
''' An integer literal type. Syntax can be...
'''   []digits (defaults to being signed integers)
'''   []digitss (stored as a signed short)
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class IntegerToken
    Inherits IntegerTypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    ''' <summary>
    ''' Stores the number as its decimal text, so New IntegerToken(-3) holds the value "-3".
    ''' </summary>
    Public Sub New(i As Integer)
        MyClass.New()
        Me.Value = CStr(i)
    End Sub

#Region "Type Checks"

    Public Overrides Function IsIntegerToken() As Boolean
        Return True
    End Function

#End Region

#Region "Initialization"

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub
#End Region

#Region "Convert to C#"

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Converts the literal text through IntegerToCSharp, then lets
    ''' ConvertToCollectionInitializerFieldType see the result before it is returned.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim s As String = IntegerToCSharp(Me.Value)
        Me.ConvertToCollectionInitializerFieldType(s)
        Return s
    End Function

#End Region

    ''' <summary>
    ''' True when the literal ends in S or s, for example "10S" or "10s". The text is upper-cased
    ''' and then matched with Like against a trailing-S pattern.
    ''' </summary>
    Public Function IsShort() As Boolean
        If Me.Value.ToUpper Like "*S" Then Return True
        Return False
    End Function

End Class
