''' <summary>
''' One declared name with what goes with it, as in
''' "[&lt;attributes&gt;] [ByVal|ByRef|Optional|ParamArray] name[(bounds)] [As [New] type[(Of ...)][(bounds|arguments)]] [= value]".
''' Subclasses choose the kind of name token and initializer (variable, constant, argument).
''' </summary>
Public MustInherit Class VariableConstantDefinition
    Inherits VBConverterObject

    Public Line As LogicalLine
    Public StartIndex As Integer
    Public EndIndex As Integer
    Public Name As VariableConstantNameToken
    Public Type As IIdentifierDefinition
    Public Value As VariableConstantInitializerTokenCollection
    Public ArrayDefinition As ArrayDefinitionTokenCollection
    Public GenericTypeValues As GenericTypeTokenCollection
    Public Attributes As AttributeTokenCollection
    ''' <summary>
    ''' The constructor arguments of "As New Type(arguments)".
    ''' </summary>
    Public Arguments As New ArgumentCollection
    Public HasNewBeforeType As Boolean
    Public TupleDefinitions As TupleDefinitionCollection
    ''' <summary>
    ''' True when no type was written and one was supplied (Object, or the type of the value).
    ''' </summary>
    Public IsInferredType As Boolean
    ''' <summary>
    ''' Set by a compiler-error fix: the type is written as "dynamic" whatever the settings.
    ''' </summary>
    Public ForceDynamic As Boolean
    ''' <summary>
    ''' Name of the C# delegate type made for a local set to a lambda, "" until one is made.
    ''' </summary>
    Public DelegateType As String = ""

    Protected MustOverride Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
    Protected MustOverride Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
    Protected MustOverride Function CreateValue() As VariableConstantInitializerTokenCollection

    ''' <summary>
    ''' Constants need "= value"; variables and arguments don't.
    ''' </summary>
    Protected Overridable ReadOnly Property ValueRequired() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        Me.Line = line
        Me.StartIndex = startIndex
        Me.EndIndex = endIndex
        Parse()
    End Sub

    ''' <summary>
    ''' A parameter of a method from a referenced assembly: name, type and default value come from
    ''' reflection; there are no tokens.
    ''' </summary>
    Protected Sub New(ByVal pi As System.Reflection.ParameterInfo)
        Me.New()
        Name = New ReflectedNameToken(pi.Name)
        Name.Definition = Me
        Dim pt As System.Type = pi.ParameterType
        If pt.IsByRef Then pt = pt.GetElementType()
        Type = ExternalType.InstanceFor(pt)
        If pi.IsOptional AndAlso pi.DefaultValue IsNot Nothing AndAlso Not TypeOf pi.DefaultValue Is DBNull AndAlso Not TypeOf pi.DefaultValue Is System.Reflection.Missing Then
            Value = CreateValue()
            Value.Definition = Me
            Value.LiteralValue = LiteralFor(pi.DefaultValue)
        End If
    End Sub

    Private Shared Function LiteralFor(ByVal v As Object) As String
        If TypeOf v Is String Then Return """" & Replace(Replace(CStr(v), "\", "\\"), """", "\""") & """"
        If TypeOf v Is Boolean Then Return If(CBool(v), "true", "false")
        If TypeOf v Is Char Then Return "'" & CStr(v) & "'"
        If TypeOf v Is [Enum] Then Return v.GetType().FullName & "." & v.ToString()
        If TypeOf v Is Single Then Return CSng(v).ToString(Globalization.CultureInfo.InvariantCulture) & "f"
        If TypeOf v Is Double Then Return CDbl(v).ToString(Globalization.CultureInfo.InvariantCulture)
        If TypeOf v Is Decimal Then Return CDec(v).ToString(Globalization.CultureInfo.InvariantCulture) & "m"
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The name token of a reflected parameter.
    ''' </summary>
    Private NotInheritable Class ReflectedNameToken
        Inherits VariableConstantNameToken
        Public Sub New(ByVal name As String)
            MyBase.New(name)
        End Sub
        Public Overrides Function IsArgumentNameToken() As Boolean
            Return True
        End Function
    End Class

    Private Function Tok(ByVal i As Integer) As Token
        If i < StartIndex OrElse i > EndIndex Then Return Nothing
        Return Line.Tokens.Token(i)
    End Function

    Private Function IsDeclarationKeyword(ByVal t As Token) As Boolean
        Return t.IsModifierToken OrElse t.IsDimToken OrElse t.IsConstToken OrElse t.IsByRefOrByValToken OrElse
            t.IsOptionalToken OrElse t.IsParamArrayToken OrElse t.IsShadowsToken OrElse t.IsOverloadsToken OrElse
            t.IsLineContinuationToken OrElse t.IsCommentToken
    End Function

    ''' <summary>
    ''' Index of the parenthesis closing the one at i, not beyond EndIndex.
    ''' </summary>
    Private Function ClosingParenIndex(ByVal i As Integer) As Integer
        Dim lp As LeftParenToken = TryCast(Tok(i), LeftParenToken)
        If lp IsNot Nothing Then
            Dim rp As RightParenToken = lp.MatchingRightParenToken()
            If rp IsNot Nothing AndAlso rp.LogicalLineIndex <= EndIndex Then Return rp.LogicalLineIndex
        End If
        Dim depth As Integer = 0
        For j As Integer = i To EndIndex
            If Tok(j).IsLeftParenToken Then depth += 1
            If Tok(j).IsRightParenToken Then
                depth -= 1
                If depth = 0 Then Return j
            End If
        Next
        Return EndIndex
    End Function

    Private Sub Parse()
        Dim tokens As TokenCollection = Line.Tokens
        Dim i As Integer = StartIndex

        ' attributes
        Dim attrStart As Integer = -1
        Do While Tok(i) IsNot Nothing AndAlso Tok(i).IsAttributeStartToken
            If attrStart = -1 Then attrStart = i
            Do While Tok(i) IsNot Nothing AndAlso Not Tok(i).IsAttributeEndToken
                i += 1
            Loop
            i += 1
        Loop
        If attrStart <> -1 Then Attributes = New AttributeTokenCollection(tokens, attrStart, Math.Min(i - 1, EndIndex))

        ' ByVal, Optional, WithEvents and the like
        Do While Tok(i) IsNot Nothing AndAlso IsDeclarationKeyword(Tok(i))
            i += 1
        Loop
        If Tok(i) Is Nothing Then
            Line.ParseError = True
            Return
        End If

        ' the name and any bounds written on it: "a(10)", "a(,)"
        Name = CreateNameToken(Tok(i))
        Name.Definition = Me
        i += 1
        If Tok(i) IsNot Nothing AndAlso Tok(i).IsLeftParenToken Then
            Dim arrayStart As Integer = i
            Dim arrayEnd As Integer = ClosingParenIndex(i)
            Do While Tok(arrayEnd + 1) IsNot Nothing AndAlso Tok(arrayEnd + 1).IsLeftParenToken
                arrayEnd = ClosingParenIndex(arrayEnd + 1)
            Loop
            ArrayDefinition = New ArrayDefinitionTokenCollection(tokens, arrayStart, arrayEnd)
            i = arrayEnd + 1
        End If

        ' As [New] type
        If Tok(i) IsNot Nothing AndAlso Tok(i).IsAsToken Then
            i += 1
            If Tok(i) IsNot Nothing AndAlso Tok(i).IsNewToken Then
                HasNewBeforeType = True
                i += 1
            End If
            If Tok(i) Is Nothing Then
                Line.ParseError = True
                Return
            End If
            Dim tupleParsed As Boolean = False
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater AndAlso Tok(i).IsLeftParenToken Then
                Dim lp As LeftParenToken = DirectCast(Tok(i), LeftParenToken)
                lp.SetIsTuple()
                If lp.IsTuple Then
                    Dim r As Integer = ClosingParenIndex(i)
                    TupleDefinitions = New TupleDefinitionCollection(Line, i + 1, r - 1)
                    i = r + 1
                    tupleParsed = True
                End If
            End If
            If Not tupleParsed Then
                Type = New TypeNameToken(Tok(i))
                i += 1
                ' "(Of ...)"
                If Tok(i) IsNot Nothing AndAlso Tok(i).IsLeftParenToken AndAlso Tok(i + 1) IsNot Nothing AndAlso Tok(i + 1).IsOfToken Then
                    Dim r As Integer = ClosingParenIndex(i)
                    GenericTypeValues = New GenericTypeTokenCollection(tokens, i, r)
                    i = r + 1
                End If
            End If
            ' "(arguments)" after New, otherwise array bounds after the type
            If Tok(i) IsNot Nothing AndAlso Tok(i).IsLeftParenToken Then
                Dim r As Integer = ClosingParenIndex(i)
                If HasNewBeforeType Then
                    If r > i + 1 Then Arguments = New ArgumentCollection(tokens, i + 1, r - 1)
                    i = r + 1
                Else
                    Do While Tok(r + 1) IsNot Nothing AndAlso Tok(r + 1).IsLeftParenToken
                        r = ClosingParenIndex(r + 1)
                    Loop
                    ArrayDefinition = New ArrayDefinitionTokenCollection(tokens, i, r)
                    i = r + 1
                End If
            End If
        End If

        ' "= value", or the "From {...}" / "With {...}" part of "As New T ..."
        If Tok(i) IsNot Nothing AndAlso (Tok(i).IsEqualsToken OrElse Tok(i).IsAssignmentToken) Then
            If i + 1 <= EndIndex Then Value = CreateValue(tokens, i + 1, EndIndex)
        ElseIf Tok(i) IsNot Nothing AndAlso HasNewBeforeType Then
            Value = CreateValue(tokens, i, EndIndex)
        End If

        If Value Is Nothing AndAlso ValueRequired Then
            Value = CreateValue()
            Value.Definition = Me
            Line.ParseError = True
        End If
    End Sub

    Public Function HasInitialValue() As Boolean
        Return Value IsNot Nothing AndAlso (Value.ContentsCount() > 0 OrElse Value.LiteralValue IsNot Nothing)
    End Function

    Public Function Project() As VBProjectFile
        If Line Is Nothing OrElse Line.File Is Nothing Then Return CurrentProject
        Return Line.Project()
    End Function

    ''' <summary>
    ''' True when neither a type nor a tuple type is known for the name.
    ''' </summary>
    Public Function IsUntyped() As Boolean
        Return Type Is Nothing AndAlso TupleDefinitions Is Nothing
    End Function

    ''' <summary>
    ''' Declared in a class or module body rather than inside a routine.
    ''' </summary>
    Public Function IsClassDeclaration() As Boolean
        If Line Is Nothing Then Return False
        If Line.ContainingRoutineLine() IsNot Nothing Then Return False
        Return Line.ContainingClassLine(Nothing) IsNot Nothing OrElse Line.ContainingModuleLine() IsNot Nothing OrElse Line.ContainingStructureLine() IsNot Nothing
    End Function

    ''' <summary>
    ''' An Object (or untyped) declaration becomes "dynamic" when the settings ask for it and the
    ''' target framework has it; ensureCSharpDll then makes sure Microsoft.CSharp is referenced.
    ''' </summary>
    Public Function ShouldOutputTypeAsDynamic(Optional ByVal ensureCSharpDll As Boolean = False) As Boolean
        Try
            If ForceDynamic Then Return True
            If Not ApplicationSettings.UseDynamicKeyword Then Return False
            If TupleDefinitions IsNot Nothing OrElse ArrayDefinition IsNot Nothing OrElse GenericTypeValues IsNot Nothing Then Return False
            If Type IsNot Nothing AndAlso Type.ToTargetLanguage() <> TargetObjectClass Then Return False
            Dim p As VBProjectFile = Project()
            If p Is Nothing OrElse Not p.TargetFrameworkSupportsDynamic() Then Return False
            If ensureCSharpDll Then p.EnsureCSharpDLLIsLoaded()
            Return True
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The C# type: "dynamic", the tuple type, or the type with its generic and array parts;
    ''' "object" when nothing is known.
    ''' </summary>
    Public Function TypeToTargetLanguage() As String
        Dim sb As New System.Text.StringBuilder
        If DelegateType <> "" Then
            sb.Append(DelegateType)
        ElseIf CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso ShouldOutputTypeAsDynamic() Then
            sb.Append("dynamic")
        ElseIf Type IsNot Nothing Then
            sb.Append(Type.ToTargetLanguage())
            If GenericTypeValues IsNot Nothing AndAlso (CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2003) Then
                sb.Append(GenericTypeValues.ToTargetLanguage())
            End If
        ElseIf TupleDefinitions IsNot Nothing Then
            sb.Append(TupleDefinitions.ToTargetLanguage())
        Else
            sb.Append(TargetObjectClass)
        End If
        If ArrayDefinition IsNot Nothing Then sb.Append(ArrayDefinition.ToTargetLanguage())
        Return sb.ToString()
    End Function

End Class
