' Builds the C# method header for a VB Function line. ToTargetLanguage first adjusts the modifiers
' (shared in modules, public for implementers, shared for external routines). It then emits any
' renamed-interface routines and delegate types, and delegates the signature to
' ToTargetLanguageForName. It ends with ";" for bodiless declarations, or an opening brace plus an
' optional returnValue local.
Option Compare Binary
Option Explicit On
Option Strict On
Imports System.Text

Public Class FunctionLine
    Inherits FunctionOrSubLine


    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As Type
        Get
            Return GetType(FunctionToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New FunctionNameToken(t)
    End Function

    ''' <summary>
    ''' A line matches if a Function token appears anywhere among its tokens, not only in the first
    ''' position.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() = 0 Then
                Return False
            ElseIf u.Tokens.AnyTokenIs(GetType(FunctionToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides Function IsFunctionLine() As Boolean
        Return True
    End Function

    Public GenerateReturnVariable As Boolean

	Public GenerationNecessary As Boolean

    ''' <summary>
    ''' Writes a forwarding body that calls this.Name with the same arguments in order, prefixing
    ''' ByRef ones with "ref". For arguments a and ByRef b it produces: return this.F(a, ref b);
    ''' </summary>
    Public Overrides Sub AddInterfaceStubBody(ByVal s As Text.StringBuilder, ByVal originalName As String)
        Dim i As Integer
        Dim arg As ArgumentDefinition
        Dim isFirst As Boolean


        s.Append("{")
        s.Append(vbCrLf)
        s.Append("return this." & Name.ToTargetLanguage() & "(")
        If Not Arguments Is Nothing Then
            isFirst = True
            For i = 0 To Arguments.Contents.Length - 1
                arg = CType(Arguments.Contents(i), ArgumentDefinition)
                If Not isFirst Then
                    s.Append(", ")
                Else
                    isFirst = False
                End If
                If (arg.IsByRef()) Then
                    s.Append("ref ")
                End If
                s.Append(arg.Name.ToTargetLanguage())
            Next
        End If
        s.Append(");" & vbCrLf & "}" & vbCrLf)
        s.Append(vbCrLf)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' On VS2010 or later, a multi-line lambda is written as a lambda head instead of a method
        ' header.
        If Not IsNothing(CurrentProject) AndAlso (CurrentProject.IsVS2010OrGreater AndAlso IsMultiLineLambda) Then
            Return ToTargetLanguageForMultiLineLambda()
        End If

        ForceSharedIfInModule()

        ForceShadowsIfImplementingMethodRenamed()

        If Not Modifiers Is Nothing Then
            Modifiers.ForcePublicIfNoVisibilitySpecified()
            If [Implements].ContentsCount() > 0 Then
                Modifiers.ForcePublic()
            End If
            If IsExternalRoutine() Then
                Modifiers.ForceShared()
            End If
        End If

        Dim vbToCS As New StringBuilder()
        ' Renamed-interface routines are emitted unless this is an interface member outside any
        ' class; external routines always get them.
        If Not (IsInterfaceMemberLine() And (ContainingClassLine() Is Nothing)) OrElse
                IsExternalRoutine() Then
            vbToCS.Append(RoutineNamesForDifferentNamedInterfaces())
        End If
        If Not IsNothing(CurrentProject) AndAlso CurrentProject.IsVS2008OrGreater() Then
            OutputDelegateTypeDefinitions(vbToCS)
        End If
        Dim name As String = ""
        If Not IsNothing(Me.Name) Then
            name = Me.Name.ToTargetLanguage()
        End If
        vbToCS.Append(ToTargetLanguageForName(name))
        ' MustOverride, interface and external routines have no body, so the header ends with ";".
        If IsInterfaceRoutineDeclaration() Then
            vbToCS.Append(";")
            Return vbToCS.ToString
        End If
        vbToCS.Append(vbCrLf & "{")

        ' The returnValue local is declared only when both flags are set and a return type exists.
        ' It is initialised to the default value of the return type.
        If GenerateReturnVariable AndAlso Not Type Is Nothing AndAlso GenerationNecessary Then
            vbToCS.Append(vbCrLf & ReturnTypeString() & " returnValue = " & DefaultValueForType(Me.ReturnTypeString, Nothing, Nothing) & ";")
        End If

        Return vbToCS.ToString()
    End Function


    Public Overrides Function ToTargetLanguageForName(ByVal name As String) As String
        Dim vbToCS As New StringBuilder()
        Dim modifiersString As String
        Dim argsString As String = ""

        DeleteVisibilityIfFullyQualifiedInterfaceName(name)
        vbToCS.Append(StaticVariablesToTargetLanguage())

        modifiersString = ModifiersToTargetLanguage()

        vbToCS.Append(TypeAttributesToTargetLanguage())
        If modifiersString.Length > 0 Then
            vbToCS.Append(modifiersString & " ")
        End If
        ' If attributes or modifiers were already written, the external keyword needs a leading
        ' space.
        If vbToCS.Length > 0 Then
            If IsExternalRoutine() Then
                vbToCS.Append(" " & TargetExternalKeyword & " ")
            End If
        ElseIf IsExternalRoutine() Then
            vbToCS.Append(TargetExternalKeyword & " ")
        End If
        If Not IsNothing(Arguments) Then
            argsString = Arguments.ToTargetLanguage()
        End If
        vbToCS.Append(ReturnTypeString() & " ")

        Dim trimmedName As String = name
        ' This strips a trailing "()", so "Foo()" becomes "Foo", because the parameter list is
        ' appended separately below.
        If trimmedName.Length > 2 AndAlso Right(trimmedName, 2) = "()" Then
            trimmedName = Left(trimmedName, trimmedName.Length - 2)
        End If

        vbToCS.Append(trimmedName)
        If Not IsNothing(GenericArguments) Then
            vbToCS.Append(GenericArguments.GenericTypeNames())
        End If
        vbToCS.Append("(")

        If Not IsNothing(CurrentProject) AndAlso CurrentProject.IsVS2008OrGreater() Then
            AppendExtensionArgument(vbToCS, argsString)
        End If

        vbToCS.Append(argsString)
        vbToCS.Append(")")
        ' Generic where clauses are omitted on overrides, because C# overrides do not restate
        ' constraints.
        If Not IsNothing(GenericArguments) AndAlso Not Modifiers.IsOverrides() Then
            vbToCS.Append(GenericArguments.WhereClauses())
        End If

        Return vbToCS.ToString()

    End Function

    ''' <summary>
    ''' This is always False; ToTargetLanguage appends the opening brace itself.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Dim result As Boolean = False

            Return result
        End Get
    End Property

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function

End Class
