' Marks a parameter name token within a logical line, building on VariableConstantNameToken and
' answering True to IsArgumentNameToken.
Option Explicit On
Option Strict On

Public NotInheritable Class ArgumentNameToken
    Inherits VariableConstantNameToken


    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsArgumentNameToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    ''' <summary>
    ''' A parameter name never takes arguments of its own; Arguments returns a new empty collection
    ''' on each read, so changes made to it are not kept.
    ''' </summary>
    Public Overrides Function HasArguments() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            Return New ArgumentDefinitionCollection()
        End Get
    End Property

End Class
