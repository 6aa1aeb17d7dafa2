' Represents a VB Sub declaration line and emits the C# void method header. The constructor
' records shared state: a non-private Main in a module or marked Shared is renamed Main, an
' InitializeComponent sub is handed to its containing class, a Partial sub in an IsVS2008OrGreater
' project marks that class as defining partial methods, and the line is added to its file's
' SubLines. Conversion later reads that state. ImplementsPartialMethod searches the matching
' classes for a Partial declaration of the same name. ToTargetLanguageForName assembles the
' modifiers, extern, arguments, generic constraints, and either a closing semicolon or an opening
' brace.
Imports System.Text

Public Class SubLine
    Inherits FunctionOrSubLine
    ''' <summary>
    ''' Created empty on first read, so the getter never returns Nothing.
    ''' </summary>
    Private m_HandlesClauses As HandlesClauseTokenCollection
    ''' <summary>
    ''' Argument text used when the sub declares none in an IsVS2008OrGreater project; an Overrides
    ''' sub with no arguments can inherit it from a base-class sub through
    ''' OverriddenMethodImpliedArguments.
    ''' </summary>
    Public ImpliedArguments As String

    Public Sub New()
        MyBase.New
        ImpliedArguments = ""
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ImpliedArguments = ""

        ' Caches the containing class once it is looked up, so the partial-method check below
        ' reuses it.
        Dim ColdStart As ClassLine = Nothing

        If IsMainMethod Then
            ' Fixes the casing, so MAIN or main is written as Main in the C# output.
            Name.Value = "Main"
        Else
            If IsInitializeComponentMethod Then
                'this InitializeComponent will be needed by the constructor
                ColdStart = ContainingClassLine(Nothing)
                If ColdStart IsNot Nothing Then
                    ColdStart.LocalInitializeComponentSubLine = Me
                End If
            End If
        End If

        If CurrentProject IsNot Nothing Then
            If CurrentProject.IsVS2008OrGreater Then
                If ColdStart Is Nothing Then ColdStart = ContainingClassLine(Nothing)
                ' And does not short-circuit, so Modifiers is read even when no containing class
                ' was found.
                If (ColdStart IsNot Nothing) And (Modifiers.IsPartial) Then
                    ColdStart.DefinesPartialMethods = True
                End If
            End If
        End If

        Dim vbf As VBFile = File
        If vbf IsNot Nothing Then
            ' Each constructed sub is recorded in its file's SubLines list whenever a file is
            ' known.
            vbf.SubLines.Add(Me)
        End If
    End Sub

    Public Property HandlesClauses() As HandlesClauseTokenCollection
        Get
            If IsNothing(m_HandlesClauses) Then m_HandlesClauses = New HandlesClauseTokenCollection
            Return m_HandlesClauses
        End Get
        Set (value As HandlesClauseTokenCollection)
            m_HandlesClauses = Value
        End Set
    End Property

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(SubToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(t As Token) As AggregateNameToken
        Return New SubNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(SubToken)) Then
                ' A line containing Sub together with End or Exit is End Sub or Exit Sub, not a
                ' declaration.
                If u.Tokens.AnyTokenIs(GetType(EndToken)) OrElse u.Tokens.AnyTokenIs(GetType(ExitToken)) Then Return False
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Function IsSubLine() As Boolean
        Return True
    End Function

    Public Function IsMainMethod() As Boolean
        ' Name is checked for Nothing only in IsVS2010OrGreater projects; in any other case Name
        ' must already be set.
        If (CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2010OrGreater) AndAlso (Name Is Nothing) Then
            Return False
        End If
        If Name.Value.ToUpper <> "MAIN" Then Return False
        ' Outside a module, Main needs Shared; a Private Main is never treated as the entry point.
        If (ContainingModuleLine Is Nothing) AndAlso (Not Modifiers.IsShared) Then Return False
        If Modifiers.IsPrivate Then Return False
        Return True
    End Function
    Public Function IsInitializeComponentMethod() As Boolean
        ' The same Nothing guard as in IsMainMethod; the name itself is matched ignoring case.
        If (CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2010OrGreater) AndAlso (Name Is Nothing) Then
            Return False
        End If
        If Name.Value.ToUpper <> "INITIALIZECOMPONENT" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Writes a forwarding call and the closing brace, passing ByRef arguments with ref. For
    ''' example, arguments x and ByRef y give this.Orig(x, ref y); followed by }.
    ''' </summary>
    Public Overrides Sub AddInterfaceStubBody(s As System.Text.StringBuilder, originalName As String)
        s.Append("this." & originalName & "(")
        If Arguments IsNot Nothing Then
            Dim firstArg As Boolean = True
            For Each arg As ArgumentDefinition In Arguments.Contents
                If firstArg Then
                    firstArg = False
                Else
                    s.Append(", ")
                End If
                If arg.IsByRef Then s.Append("ref ")
                s.Append(arg.Name.ToTargetLanguage)
            Next
        End If
        s.Append(");" & vbCrLf & "}" & vbCrLf)
        s.Append(vbCrLf)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Multi-line lambdas in IsVS2010OrGreater projects skip the declaration path entirely.
        If (CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2010OrGreater) AndAlso IsMultiLineLambda Then
            Return ToTargetLanguageForMultiLineLambda()
        End If

        ' Modifiers are adjusted before any text is built, because ToTargetLanguageForName renders
        ' them; external routines are also forced to be shared.
        ForceSharedIfInModule
        ForceShadowsIfImplementingMethodRenamed


        Modifiers.ForcePublicIfNoVisibilitySpecified
        If IsExternalRoutine Then Modifiers.ForceShared

        Dim retval As New StringBuilder
        ' The output of StaticVariablesToTargetLanguage and
        ' RoutineNamesForDifferentNamedInterfaces comes before the method header.
        retval.Append(StaticVariablesToTargetLanguage)
        retval.Append(RoutineNamesForDifferentNamedInterfaces)
        If CurrentProject IsNot Nothing Then
            If CurrentProject.IsVS2008OrGreater Then
                OutputDelegateTypeDefinitions(retval)
            End If
        End If

        Dim n As String = ""
        ' A missing name produces an empty method name instead of an exception.
        If Name IsNot Nothing Then
            n = Name.ToTargetLanguage
        End If

        retval.Append(ToTargetLanguageForName(n))
        Return retval.ToString
    End Function

    ''' <summary>
    ''' True when this sub is not itself Partial and some class matching its containing class
    ''' defines partial methods and has a Partial sub of the same name, compared ignoring case. If
    ''' nothing matches, the function falls through to VB's default of False; exceptions go to
    ''' HandleException and also give False.
    ''' </summary>
    Public Function ImplementsPartialMethod As Boolean
        Try
            If Modifiers.IsPartial Then Return False
            If ContainingClassLine(Nothing) IsNot Nothing Then
                For Each matchingClass As ClassLine In ContainingClassLine(Nothing).AllMatchingClassLines.Contents
                    If matchingClass.DefinesPartialMethods Then
                        For Each line  In matchingClass.AllSubLines.Contents
                            ' Each entry of AllSubLines is converted to SubLine for the name
                            ' check.
                            Dim s As SubLine = line
                            If s.Name.Value.ToUpper = Name.Value.ToUpper Then
                                If s.Modifiers IsNot Nothing Then
                                    If s.Modifiers.IsPartial Then
                                        Return True
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Catch E As Exception
            HandleException(E)
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguageForName(ByVal name As String) As String
        Dim retval As New StringBuilder

        ' The name is captured before the call below, so nothing that call does to name changes
        ' the emitted method name.
        Dim TargetName As String = name
        DeleteVisibilityIfFullyQualifiedInterfaceName(name)

        Dim m As String = ModifiersToTargetLanguage
        If CurrentProject IsNot Nothing Then
            If CurrentProject.IsVS2008OrGreater Then
                ' The implementing side of a partial method gets partial and loses private; for
                ' example, private static becomes partial static.
                If ImplementsPartialMethod = True Then
                    m = "partial" & If(m.Length > 0, " ", "") & m
                    m = Replace(m, "private ", "")
                    m = Replace(m, " private", "")
                Else
                    ' A Partial declaration keeps its other modifiers but drops private.
                    If Modifiers.IsPartial = True Then
                        m = Replace(m, "private ", "")
                        m = Replace(m, " private", "")
                    End If
                End If
            End If
        End If

        Dim args As String = ""

        If m.Length > 0 Then retval.Append(m & " ")
        If retval.Length > 0 Then
            ' The extern keyword is written after any modifiers, or first when there are none.
            If IsExternalRoutine Then retval.Append(" " & TargetExternalKeyword & " ")
        Else
            If IsExternalRoutine Then retval.Append(TargetExternalKeyword & " ")
        End If
        If Not IsNothing(Arguments) Then args = Arguments.ToTargetLanguage
        ' With no declared arguments in an IsVS2008OrGreater project, explicit ImpliedArguments
        ' take priority; otherwise an Overrides sub borrows them from the nearest base-class sub
        ' of the same name.
        If (CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2008OrGreater) AndAlso (args = "") Then
            If ImpliedArguments.Length > 0 Then
                args = ImpliedArguments
            ElseIf Me.IsOverrides Then
                Dim impliedArgs = OverriddenMethodImpliedArguments()
                If impliedArgs.Length > 0 Then
                    args = impliedArgs
                End If
            End If
        End If
        retval.Append("void ")
        retval.Append(TargetName)
        If GenericArguments IsNot Nothing Then retval.Append(GenericArguments.GenericTypeNames)
        retval.Append("(")
        If CurrentProject IsNot Nothing Then
            If CurrentProject.IsVS2008OrGreater Then
                ' Extension-method handling writes into retval after the opening paren and before
                ' the argument text.
                AppendExtensionArgument(retval, args)
            End If
        End If
        retval.Append(args)
        retval.Append(")")

        If GenericArguments IsNot Nothing Then
            ' Where clauses are omitted on overrides, because C# does not allow constraints to be
            ' redeclared on an overriding method.
            If Not Modifiers.IsOverrides Then
                retval.Append(GenericArguments.WhereClauses)
            End If
        End If

        ' Interface members and, in IsVS2008OrGreater projects, Partial declarations end with a
        ' semicolon and have no body; every other sub ends with an opening brace on a new line.
        If Me.IsInterfaceRoutineDeclaration Then
            retval.Append(";")
            Return retval.ToString
        End If

        If CurrentProject IsNot Nothing Then
            If CurrentProject.IsVS2008OrGreater Then
                If Modifiers.IsPartial Then
                    retval.Append(";")
                    Return retval.ToString
                End If
            End If
        End If

        retval.Append(vbCrLf & "{")
        Return retval.ToString
    End Function

    ''' <summary>
    ''' Walks up the superclass chain for as long as each superclass is a class line. It returns the
    ''' ImpliedArguments of the first parameterless sub with this name that has any, or an empty
    ''' string when the chain ends.
    ''' </summary>
    Private Function OverriddenMethodImpliedArguments() As String
        ' A containing class is required, since its Superclass is read without a check.
        Dim CurrentClass = ContainingClassLine(Nothing)
        Dim Superclass As IClassDefinition = CurrentClass.Superclass
        Do While Superclass IsNot Nothing AndAlso Superclass.IsClassLine
            CurrentClass = Superclass
            ' Name is cast to IdentifierToken for the lookup.
            If CurrentClass.Identifiers.ContainsIdentifier(CType(Name, IdentifierToken).Value) Then
                For Each method In CurrentClass.Identifiers.MethodsNamed(CType(Name, IdentifierToken).Value).Contents
                    Dim routine = CType(method, RoutineLineAbstract)
                    If ((routine.Arguments.ContentsCount = 0) AndAlso routine.IsSubLine()) Then
                        Dim overriddenSub = CType(routine, SubLine)
                        If overriddenSub.ImpliedArguments <> "" Then
                            Return overriddenSub.ImpliedArguments
                        End If
                    End If
                Next
            End If
            Superclass = Superclass.Superclass
        Loop
        Return ""
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Replaces HandlesClauses with one HandlesClauseToken for each token from startIndex to the
    ''' last logical token, skipping commas; for example, the tokens A , B give two clauses. Returns
    ''' False, leaving the existing clauses in place, when there are no tokens or startIndex is past
    ''' the end.
    ''' </summary>
    Public Function ParseHandles(startIndex As Integer) As Boolean
        Dim t As Token = LastLogicalToken
        If IsNothing(t) Then Return False
        If startIndex > t.LogicalLineIndex Then Return False

        HandlesClauses = New HandlesClauseTokenCollection
        Dim x As Token
        For i = startIndex To t.LogicalLineIndex
            x = Tokens(i)
            If Not x.IsCommaToken Then
                HandlesClauses.Add(New HandlesClauseToken(x))
            End If
        Next
        Return True
    End Function

End Class

''' <summary>
''' Name token for a Sub declaration; it differs from RoutineNameToken only in reporting
''' IsSubNameToken.
''' </summary>
Public NotInheritable Class SubNameToken
    Inherits RoutineNameToken
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection,logicalLineIndex As Integer, value As String, InAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection,logicalLineIndex, value, InAttribute, pos)
    End Sub
    Public Overrides Function IsSubNameToken() As Boolean
        Return True
    End Function
End Class

''' <summary>
''' Keyword token for Sub, recognised through IsSubToken.
''' </summary>
Public NotInheritable Class SubToken
    Inherits KeywordToken
    Public Overrides Function IsSubToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Sub"
        End Get
    End Property
End Class
