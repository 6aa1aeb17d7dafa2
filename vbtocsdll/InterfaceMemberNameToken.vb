''' <summary>
''' The name of a member declared in an interface.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class InterfaceMemberNameToken
    Inherits DefiningIdentifierToken

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Conversion constructor that re-types an existing token as an interface member name.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub
#Region "Type Checks"
    ''' <summary>
    ''' Returns true if this token is an instance of InterfaceMemberNameToken
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsInterfaceMemberNameToken() As Boolean
        Return True
    End Function

#End Region

End Class
