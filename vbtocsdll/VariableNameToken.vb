''' <summary>
''' Name token of a declared variable that answers mostly through its Type: IsEnum and IsProperty
''' ask the Type, and DefaultPropertyName tries the Type and then, for a type-name token, the type
''' it resolves to.
''' </summary>
Public Class VariableNameToken
    Inherits VariableConstantNameToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
        ' A variable declared outside any routine with the same name as its enclosing type is
        ' renamed through RenameToken as soon as it is built.
        If Me.SameNameAsEnclosingType AndAlso IsNothing(Me.LogicalLine.ContainingRoutineLine) Then
            RenameToken()
        End If
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Sub New(s As String)
        MyBase.New(s)
    End Sub

    Public Overrides Function IsVariableNameToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsEnum() As Boolean
        If Not Me.Type Is Nothing AndAlso Me.Type.IsEnum Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns "" when neither level names a default property; a missing Type raises an exception
    ''' that is reported and also yields "".
    ''' </summary>
    Public Overrides Function DefaultPropertyName() As String
        Dim searchDefiniton As IIdentifierDefinition
        Dim searchName As String
        Try
            searchDefiniton = Me.Type
            searchName = searchDefiniton.DefaultPropertyName()
            If searchName <> "" Then
                Return searchName
            Else
                If Me.Type.IsTypeNameToken() Then
                    searchDefiniton = Me.Type.Type
                    If Not searchDefiniton Is Nothing Then
                        searchName = searchDefiniton.DefaultPropertyName()
                        If searchName <> "" Then
                            Return searchName
                        End If
                    End If
                End If
            End If
            Return ""
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try

    End Function

    Public Overrides Function IsProperty() As Boolean
        Return Not Type Is Nothing AndAlso Type.IsProperty
    End Function

End Class
