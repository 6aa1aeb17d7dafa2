' Handles the VB With statement. Parse captures the expression and gives the line a number within
' its routine, used in the name with_n. ShouldCreateTemporaryVariable decides whether a C#
' declaration is emitted for it at all. If not, Prefix hands member references the With
' expression's own identifier instead of the variable name. ToTargetLanguage writes the
' declaration with var or an inferred type.
Partial Public NotInheritable Class WithLine
    Inherits AggregateLogicalLine

    Public Expression As WithTokenCollection
    ''' <summary>
    ''' Sequence number taken from the containing routine's WithCount, so With lines in one routine
    ''' get names with_1, with_2 and so on.
    ''' </summary>
    Public WithNbr As Integer
    Private _ShouldCreateTemporaryVariable As Boolean
    ''' <summary>
    ''' Marks whether _ShouldCreateTemporaryVariable has been computed yet.
    ''' </summary>
    Private ShouldCreateTemporaryVariableSet As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsWithLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing

        ' Needs the With keyword plus at least one expression token.
        If LogicalTokenCount() < 2 Then Return False

        Dim lt As Token = LastLogicalToken()
        If IsNothing(lt) Then Return False

        ' The expression covers the second logical token through the last one.
        Expression = New WithTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, lt.LogicalLineIndex)

        Dim rl As RoutineLineAbstract = ContainingRoutineLine()
        ' A With outside any routine fails to parse, since the number comes from the routine.
        If (rl Is Nothing) Then Return False
        rl.WithCount += 1
        WithNbr = rl.WithCount

        Return True
    End Function

    ''' <summary>
    ''' A With on a plain name (one identifier) is written by prefixing its members with that name;
    ''' any other expression (a call, New, an indexed or qualified expression) is evaluated once into
    ''' the with_n variable. Decided on first use.
    ''' </summary>
    Public Function ShouldCreateTemporaryVariable() As Boolean
        If Not ShouldCreateTemporaryVariableSet Then
            _ShouldCreateTemporaryVariable = Expression Is Nothing OrElse Expression.ContentsCount <> 1 OrElse
                Not Expression.FirstLogicalToken.IsIdentifierReferenceToken OrElse
                Expression.FirstLogicalToken.Value.Contains(".")
            ShouldCreateTemporaryVariableSet = True
        End If
        Return _ShouldCreateTemporaryVariable
    End Function

    Public Function WithVariableName() As String
        Return "with_" & WithNbr.ToString
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Try
            ' In VS2008 or later projects the type is left to C# inference with var.
            If CurrentProject Is Nothing = False AndAlso CurrentProject.IsVS2008OrGreater Then
                Return "var " & WithVariableName() & " = " & Expression.ToTargetLanguage & ";"
            Else
                ' Otherwise the type comes from the expression's variable definition, with
                ' System.String and System.Int32 shortened to C# keywords.
                Dim type As String = Expression.VariableDefinition.TypeToTargetLanguage
                If type = "System.String" Then
                    type = "string"
                ElseIf type = "System.Int32" Then
                    type = "int"
                End If
                Dim returnTypeSource As String = Nothing
                Dim returnType As String = Expression.TypeToTargetType(False)

                If Not ContainingRoutineLine Is Nothing Then

                    ' A With on the enclosing function's own name uses the function's declared
                    ' return type, provided it is not a Sub and has a type.
                    If Expression.Length = 1 AndAlso _
                    Expression(0).Value = ContainingRoutineLine.Name.ToTargetLanguage Then
                        Dim rl As RoutineLineAbstract = ContainingRoutineLine()
                        If Not rl.IsSubLine AndAlso Not rl.Type Is Nothing Then
                            returnType = (rl.Type).ToTargetLanguage
                            type = returnType
                        End If
                    End If
                End If

                ' An object type gives way to the expression's own type when that one is more
                ' specific.
                If IsObjectType(type) AndAlso Not IsObjectType(returnType) Then
                    type = returnType
                End If

                ' In VS2010 or later projects, when the setting is on, a remaining object type
                ' becomes dynamic and the C# DLL is loaded. The next check then writes that
                ' dynamic type as var.
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso _
                   IsObjectType(type) AndAlso ApplicationSettings.UseDynamicKeyword Then
                    type = "dynamic"
                    Project.EnsureCSharpDLLIsLoaded()
                End If

                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso _
                type = "dynamic" Then
                    type = "var"
                End If

                ' The initializer text comes from ConvertToTypeDontForce, given the expression,
                ' the declared type and the expression's own type.
                Dim value As String = ConvertToTypeDontForce(Expression.ToTargetLanguage, type, returnType, Nothing, Nothing)
                Return type & " " & WithVariableName() & " = " & value & ";"
            End If
        Catch ex As Exception
            HandleException(ex)
            ' On failure the exception is handled and an empty line is emitted.
            Return ""
        End Try
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The declaration is written only when a temporary variable is needed. Otherwise the With line
    ''' produces no output.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
        Get
            Return ShouldCreateTemporaryVariable()
        End Get
    End Property

    ''' <summary>
    ''' The text that member accesses inside the block are prefixed with: with_n, or the single
    ''' identifier's VB text.
    ''' </summary>
    Public Function Prefix() As String
        If ShouldCreateTemporaryVariable Then
            Return WithVariableName()
        Else
            Return Expression.FirstLogicalToken.ToVB
        End If
    End Function

End Class
