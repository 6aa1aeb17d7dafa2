''' <summary>
''' The name of an interface in its declaration.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class InterfaceNameToken
    Inherits AggregateNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

#Region "Type Checks"

    Public Overrides Function IsInterfaceNameToken() As Boolean
        Return True
    End Function

#End Region

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    ''' <summary>
    ''' Answers whether a term resolves within this interface. It first checks the identifiers of
    ''' the declaring line, then each inherited interface's definition with protected members
    ''' excluded. Any exception is reported through HandleException and counts as not found.
    ''' </summary>
    Default Public Overrides ReadOnly Property ResolveTerm(term As Term, Optional identifier As String = "", Optional includeProtected As Boolean = False) As Boolean
        Get
            Try
                If DirectCast(Me.LogicalLine(), AggregateLogicalLine).Identifiers()(term, "") Then Return True

                ' look in the inherited interfaces
                Dim il As InterfaceLine = DirectCast(Me.LogicalLine(), InterfaceLine)
                If il.SuperInterfaces IsNot Nothing Then
                    For Each ic As ImplementsClause In il.SuperInterfaces.Contents
                        ' Clauses whose definition is Nothing are skipped, so unresolved base
                        ' interfaces add no matches.
                        If Not IsNothing(ic.Definition()) AndAlso ic.Definition()(term, identifier, False) Then Return True
                    Next
                End If
                Return False
            Catch ex As Exception
                HandleException(Project, ex)
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' An interface name declares a type, so this reports True.
    ''' </summary>
    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

End Class
