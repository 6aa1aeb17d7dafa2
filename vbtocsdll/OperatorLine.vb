''' <summary>
''' Converts a VB Operator declaration into a C# operator header. Match recognises the line by an
''' Operator keyword anywhere in it. CreateNameToken keeps the raw name token so that
''' ToTargetLanguage can choose the C# form, and the header ends with its own opening brace.
''' </summary>
Public Class OperatorLine
    Inherits RoutineLineAbstract

    ''' <summary>
    ''' ToTargetLanguage reads this token, so CreateNameToken must have run before conversion.
    ''' </summary>
    Private _originalNameToken As Token

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Operators use neither name rendering nor interface stubs; ToTargetLanguage writes the
    ''' operator name itself.
    ''' </summary>
    Public Overrides Function ToTargetLanguageForName(ByVal name As String) As String
        Return ""
    End Function

    Public Overrides Sub AddInterfaceStubBody(ByVal s As System.Text.StringBuilder, ByVal originalName As String)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType As System.Type
        Get
            Return GetType(OperatorKeywordToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        _originalNameToken = t
        Return New OperatorNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() = 0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(OperatorKeywordToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides Function IsOperatorLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim sb As New System.Text.StringBuilder
        Try
            ' C# operators must be public, so a missing visibility modifier is filled in before
            ' the modifier text is read.
            Modifiers.ForcePublicIfNoVisibilitySpecified()
            sb.Append(StaticVariablesToTargetLanguage())
            Dim mods As String = Modifiers.ToTargetLanguage
            Dim args As String = ""
            sb.Append(TypeAttributesToTargetLanguage())
            If mods.Length > 0 Then sb.Append(mods & " ")
            If Not IsNothing(Arguments) Then args = Arguments.ToTargetLanguage
            Dim returnType As String = ""
            ' Without a declared type, the return type falls back to object. Array and nested
            ' generic suffixes attach directly to the type, followed by a space.
            If Not IsNothing(Type) Then
                returnType &= CType(Type, IVBConverterObject).ToTargetLanguage
                If Not IsNothing(ArrayDefinition) Then returnType &= ArrayDefinition.ToTargetLanguage
                If ReturnGenericDefinition IsNot Nothing Then returnType &= ReturnGenericDefinition.ToTargetLanguage
                returnType &= " "
            Else
                returnType &= "object "
            End If
            ' A CType name gives a conversion operator, where C# puts the keyword before the type,
            ' as in "operator int(Foo f)". IsTrue and IsFalse map to operator true and operator
            ' false, and any other name writes its token's own C# text after the type.
            If _originalNameToken.IsCTypeToken Then
                sb.Append("operator ")
                sb.Append(returnType)
            ElseIf _originalNameToken.Value.ToUpper = "ISTRUE" Then
                sb.Append(returnType)
                sb.Append("operator ")
                sb.Append("true")
            ElseIf _originalNameToken.Value.ToUpper = "ISFALSE" Then
                sb.Append(returnType)
                sb.Append("operator ")
                sb.Append("false")
            Else
                sb.Append(returnType)
                sb.Append("operator ")
                sb.Append(_originalNameToken.ToTargetLanguage)
            End If
            sb.Append("(" & args & ")")
            sb.Append(vbCrLf)
            ' The header supplies its own opening brace, which is why ShouldHaveBraceAfterLine
            ' returns False.
            sb.Append("{")
            Return sb.ToString
        Catch ex As Exception
            ' On failure, the part of the header built so far is returned.
            HandleException(ex)
            Return sb.ToString
        End Try
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function

End Class
