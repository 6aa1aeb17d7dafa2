Option Compare Binary
Option Explicit On
Option Strict On
''' <summary>
''' Name token for a Function declaration, made by FunctionLine.CreateNameToken.
''' </summary>
Public NotInheritable Class FunctionNameToken
    Inherits RoutineNameToken


    ''' <summary>
    ''' Parameterless constructor; it sets nothing of its own and leaves all state to
    ''' RoutineNameToken.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Wraps an existing token through the base constructor.
    ''' </summary>
    Sub New(ByVal t As Token)
        MyBase.New(t)

    End Sub

    ''' <summary>
    ''' Forwards the token collection, logical line index, text, attribute flag and position
    ''' unchanged to RoutineNameToken.
    ''' </summary>
    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    ''' <summary>
    ''' Always answers True, so callers can tell a Function's name from other routine names without
    ''' a type check.
    ''' </summary>
    Public Overrides Function IsFunctionNameToken() As Boolean
        Return True
    End Function

End Class
