''' <summary>
''' Comma token, written as ", " preceded by any OptionalParameters text, or as " from" under the
''' condition checked in ToTargetLanguage.
''' </summary>
Public NotInheritable Class CommaToken
Inherits SpecialCharacterToken

    ''' <summary>
    ''' When True, and only if the current project exists and its IsVS2005OrGreater flag holds, the
    ''' comma is emitted as " from" in place of ", ".
    ''' </summary>
    Public ChangeToFrom As Boolean
    ''' <summary>
    ''' Text emitted just before the comma; empty by default, giving a plain ", ".
    ''' </summary>
    Public OptionalParameters As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)

    End Sub

    Public Overrides Function IsCommaToken() As Boolean
        Return True
    End Function

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A VB line may continue after a comma without a continuation character.
    ''' </summary>
    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ","
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater AndAlso Me.ChangeToFrom Then
            Return " from"
        Else
            Return OptionalParameters & ", "
        End If

    End Function

End Class
