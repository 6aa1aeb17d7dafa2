''' <summary>
''' Represents a VB Module declaration line and emits it as a C# class header. The constructor lets
''' the base parse the line, then adds the module to its namespace's module list when both exist.
''' Match decides whether an undefined line starts a module, and ToTargetLanguage then builds
''' modifiers, "static" or "sealed", a trailing "partial" and the class name. "static" is chosen
''' only for VS2008-or-later projects in which some routine is an extension method.
''' </summary>
Public Class ModuleLine
#Region "Class Behavior"
    Inherits NamedAggregrateLogicalLine

    Public Sub New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)

        ' Modules outside any namespace, or with no module list to join, are simply not
        ' registered.
        If Not IsNothing(NamespaceDefinition) AndAlso Not IsNothing(NamespaceDefinition.Modules) Then
            NamespaceDefinition.Modules.Add(Me)
        End If
    End Sub

    Public Overrides Function IsModuleLine() As Boolean
        Return True
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType As System.Type
        Get
            Return GetType(ModuleToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(tokens As TokenCollection, startIndex As Integer,
        endIndex As Integer) As ModifierTokenCollection
        Return New ModuleModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(t As Token) As AggregateNameToken
        Return New ModuleNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 1 Then
                Return False
            End If

            ' A line holding both Module and End, such as "End Module", is rejected so that
            ' closing lines are not taken as new modules.
            If u.Tokens.AnyTokenIs(GetType(ModuleToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then
                Return True
            End If

            Return False
        End Get
    End Property
#End Region

#Region "Translation"
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim returnString As String = ""

        Dim modifiersString As String = Modifiers.ToTargetLanguage()
        If modifiersString.Length > 0 Then
            returnString &= modifiersString & " "
        End If

        ' If ContainsExtensionMethods fails, it returns False, so "sealed" is emitted.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso
                ContainsExtensionMethods() Then
            returnString &= "static"
        Else
            returnString &= "sealed"
        End If
        If InStr(returnString, "partial ") > 0 Then
            returnString = Replace(returnString, "partial ", " ")
            returnString &= " partial"
        End If

        returnString = Replace(returnString, "  ", " ")

        returnString &= " class " & Name.ToTargetLanguage()

        Return returnString
    End Function

    Private Function ContainsExtensionMethods() As Boolean
        ' LINQ Discussion 08/01/12

        Try 'Exception
            ' Scans every routine line; the first extension method found ends the search.
            For Each aple As RoutineLineAbstract In AllRoutineLineAbstractLines().Contents
                If aple.IsExtensionMethod() Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function
#End Region

End Class

Public NotInheritable Class ModuleLineCollection
    Inherits LogicalLineCollection

    Public Sub New()
        MyBase.New()
    End Sub
End Class
