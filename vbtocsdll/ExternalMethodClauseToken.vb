Option Strict Off
Option Explicit On

''' <summary>
''' Common base for tokens of an external declaration clause; they stay string tokens for
''' output, and IsExternalMethodClauseToken covers both Lib and Alias.
''' </summary>
Public MustInherit Class ExternalMethodClauseToken
    Inherits StringToken

    ''' <summary>
    ''' Constructors are Protected, so only the Lib and Alias subclasses can create instances.
    ''' </summary>
    Protected Sub New()

    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    ''' <param name="value">The actual text found in the source image at the location of the token.</param>
    ''' <param name="isInAttribute">True if the token is contained within an attribute.</param>
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub

    Public Overrides Function IsExternalMethodClauseToken() As Boolean
        Return True
    End Function


End Class
