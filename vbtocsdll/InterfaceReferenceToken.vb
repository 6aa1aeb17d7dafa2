''' <summary>
''' A reference to an interface name, counted as a type reference.
''' </summary>
Public NotInheritable Class InterfaceReferenceToken
    Inherits IdentifierReferenceToken
    'This class represents the tokens found inheriting interfaces.
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

#Region "Type Checks"
    Public Overrides Function IsInterfaceReferenceToken() As Boolean
        Return True
    End Function
#End Region

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Overrides Function IsTypeReference() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Normally parses its own calling arguments. When it directly follows Implements on a routine
    ''' line, it reuses the arguments already parsed for that routine's name instead. It falls back
    ''' to its own parsing when the routine has no name, when there is no previous token, or when
    ''' the line is not a routine line.
    ''' </summary>
    Protected Overrides Sub ParseCallingArguments()
        Dim nl As LogicalLine = LogicalLine()
        If nl Is Nothing Then
            MyBase.ParseCallingArguments()
        ElseIf Not nl.IsRoutineLineAbstract Then
            MyBase.ParseCallingArguments()
        Else
            Dim pt As Token = PrevLogicalToken()
            If pt Is Nothing Then MyBase.ParseCallingArguments() : Exit Sub
            If Not pt.IsImplementsToken Then MyBase.ParseCallingArguments() : Exit Sub
            Dim sub1 As RoutineLineAbstract = DirectCast(nl, RoutineLineAbstract)
            If sub1.Name IsNot Nothing Then
                CallingArguments = sub1.Name.CallingArguments
            Else
                MyBase.ParseCallingArguments()
            End If
        End If
    End Sub


End Class
