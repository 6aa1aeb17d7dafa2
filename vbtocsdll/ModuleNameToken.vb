''' <summary>
''' Name token for a module line, created by ModuleLine.CreateNameToken. Its ResolveTerm default
''' property reports whether the term is among the identifiers of the owning ModuleLine. If the
''' owning line is not a ModuleLine, or the lookup throws, the exception is handled and the term
''' counts as unresolved.
''' </summary>
Public NotInheritable Class ModuleNameToken
    Inherits AggregateNameToken

#Region "Class Model Behavior"
    Public Sub New()
    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsModuleNameToken() As Boolean
        Return True
    End Function

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer,
        value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

#End Region

    Default Public Overrides ReadOnly Property ResolveTerm(term As Term, Optional identifier As String = "",
        Optional includeProtected As Boolean = False) As Boolean
        Get
            Try 'Exception
                Return CType(LogicalLine(), ModuleLine).Identifiers()(term)
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

End Class
