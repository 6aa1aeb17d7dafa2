Option Strict Off
Option Explicit On

''' <summary>
''' Marks a Lib token of an external declaration clause; callers test IsExternalMethodLibToken
''' rather than the concrete type, so the override below is what makes this class recognisable.
''' </summary>
Public NotInheritable Class ExternalMethodLibToken
    Inherits ExternalMethodClauseToken

    Sub New()

    End Sub

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    ''' <param name="value">The actual text found in the source image at the location of the token.</param>
    ''' <param name="isInAttribute">True if the token is contained within an attribute.</param>
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub

    ''' <summary>
    ''' Always True here; the base class and the Alias token answer their own checks.
    ''' </summary>
    Public Overrides Function IsExternalMethodLibToken() As Boolean
        Return True
    End Function

End Class
