''' <summary>
''' One argument of a call, held as a slice of the calling line's tokens, along with the identifier
''' reference it belongs to (Irt), its position (ArgNbr) and an optional name.
''' ArgDefToTargetLanguage renders it against the matching parameter definition: it converts its
''' type where needed, unwraps ParamArray element types and adds ref or out. When PutRefInFrontOfArg
''' rules out passing the argument by reference directly, CreateTempVariable queues a temporary
''' declaration before the line and, for writable properties, an assignment back after it.
''' ToTargetLanguage additionally forces array subscripts to int.
''' </summary>
Public Class CallingArgumentTokenCollection
    Inherits StatementTokenCollection

    Public Sub New()
        Call MyBase.new()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer, irt As IdentifierReferenceToken, argNbr As Integer)
        Call MyBase.New(tokenCollection, startIndex, endIndex)
        Me.Irt = irt
        Me.ArgNbr = argNbr
        ' The name comes from the first token, so an empty argument leaves ArgumentName as
        ' Nothing.
        If Me.ContentsCount > 0 Then Me.ArgumentName = Me.FirstToken.ArgumentName
    End Sub
    Public Overrides Function TypeToTargetType(Optional ByRef isGuess As Boolean = False) As String
        ' The inherited result is stored on every call, and isGuess is passed through by reference
        ' so callers learn whether the type was guessed.
        _TypeToTargetType = MyBase.TypeToTargetType(isGuess)
        Return _TypeToTargetType
    End Function
    Public Property ArgumentName() As String
        Get
            Return m_ArgumentName
        End Get
        Set(ByVal Value As String)
            m_ArgumentName = Value
        End Set
    End Property
    ''' <summary>
    ''' Adds one in the argument's text: a lone integer literal is incremented in place (4 becomes
    ''' 5), an empty argument gets a comma token, and anything else gets + 1 appended, so i becomes
    ''' i + 1.
    ''' </summary>
    Public Sub AddOne()
        If ContentsCount = 1 AndAlso Token(0).IsIntegerToken Then
            Dim it As IntegerToken = DirectCast(Token(0), IntegerToken)
            it.Value = CInt(it.Value) + 1
        ElseIf ContentsCount = 0 Then
            Add(New CommaToken)
        Else
            Add(New AdditionToken)
            Add(New IntegerToken(1))
        End If
    End Sub
    Private _typeToTargetType As String = Nothing
    Public Irt As IdentifierReferenceToken
    Public ArgNbr As Integer
    ''' <summary>
    ''' When set, ToTargetLanguage forces the argument to an int index.
    ''' </summary>
    Public IsArraySubscript As Boolean
    Private m_ArgumentName As String

    ''' <summary>
    ''' Falls back to Object when the argument's type cannot be resolved.
    ''' </summary>
    Public Function SystemType() As System.Type
        Dim idDef As IIdentifierDefinition = Type()
        If idDef Is Nothing Then
            Return GetType(Object)
        Else
            Return idDef.SystemType
        End If
    End Function
    ''' <summary>
    ''' Without a parameter definition the argument is rendered plainly. With one, it is converted
    ''' to the parameter's type, and when ConvertTypesDuringConversion is off, further target-text
    ''' conversion and ref/out handling follow. methodDef and callingArguments matter only for the
    ''' generic T lookup and for choosing out.
    ''' </summary>
    Public Function ArgDefToTargetLanguage(Optional argDef As ArgumentDefinition = Nothing, Optional methodDef As IIdentifierDefinition = Nothing, Optional callingArguments As ArgumentCollection = Nothing) As String
        Dim result As String = ""

        If argDef Is Nothing Then
            result = ToTargetLanguage
        Else
            result = ConvertToType(argDef.Type)

            If Not ConvertTypesDuringConversion Then
                Dim calType As String = TypeToTargetType
                Dim argType = ""
                If argDef.Type IsNot Nothing Then
                    argType = argDef.Type.FullName
                    ' For a type name token the resolved type's full name is preferred over the
                    ' declared one.
                    If argDef.Type.IsTypeNameToken AndAlso argDef.Type IsNot Nothing AndAlso argDef.Type.Type IsNot Nothing Then
                        argType = argDef.Type.Type.FullName
                    End If

                    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                        ' When the parameter is the external type T and its full name is Nothing,
                        ' a lone argument takes T from the object the method is called on. The
                        ' term before the method name must be a variable declared alone on its
                        ' line with generic type values, and the generic type name at index 1 is
                        ' used.
                        If argType Is Nothing AndAlso callingArguments IsNot Nothing AndAlso methodDef IsNot Nothing AndAlso callingArguments.ContentsCount = 1 AndAlso
                            argDef.Type IsNot Nothing AndAlso argDef.Type.IsExternalObject AndAlso
                            DirectCast(argDef.Type, ExternalObject).IsExternalType AndAlso
                            DirectCast(argDef.Type, ExternalType).Name = "T" Then

                            Dim ir = callingArguments.IdentifierReferenceToken
                            If ir IsNot Nothing AndAlso
                                ir.Definition IsNot Nothing AndAlso
                                ir.Definition Is methodDef AndAlso
                                ir.Terms.ContentsCount > 1 AndAlso
                                ir.LastTerm IsNot Nothing Then
                                Dim term As Term = ir.LastTerm.PreviousTerm
                                If term IsNot Nothing AndAlso
                                    term.Definition IsNot Nothing AndAlso
                                    term.Definition.Type IsNot Nothing AndAlso
                                    term.Definition.Type.IsTypeNameToken() Then
                                    Dim typeName As TypeNameToken = DirectCast(term.Definition.Type, TypeNameToken)
                                    If typeName.LogicalLine IsNot Nothing AndAlso typeName.LogicalLine.IsVariableDeclarationLine Then
                                        Dim dl As VariableDeclarationLine = DirectCast(typeName.LogicalLine, VariableDeclarationLine)
                                        If dl.Definitions IsNot Nothing AndAlso dl.Definitions.ContentsCount = 1 Then
                                            Dim gtc As GenericTypeTokenCollection = dl.Definitions(0).GenericTypeValues
                                            If gtc IsNot Nothing Then
                                                argType = gtc.TypeName(1)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                If argType IsNot Nothing Then
                    ' Reflection writes nested types with +, so Outer+Inner becomes the source
                    ' form Outer.Inner.
                    argType = argType.Replace("+", ".")
                End If

                ' A ParamArray takes each argument as one element, so the element type is matched,
                ' e.g. "System.Object[]" becomes "System.Object", unless one array is passed for
                ' it. A string passed to a Char array ParamArray keeps the array type.
                If argDef.IsParamArray AndAlso argType Like "*[]" AndAlso Not calType Like "*[]" Then
                    If Not (calType = "string" AndAlso argType = "System.Char[]") Then
                        argType = Left(argType, argType.Length - 2)
                    End If
                End If

                ' Char and Char array parameters always use the non-forcing conversion, even by
                ' reference; other types are converted only when the parameter is neither an array
                ' nor passed by reference.
                If argType = "System.Char[]" OrElse argType = "char[]" OrElse argType = "System.Char" OrElse argType = "char" Then
                    result = ConvertToTypeDontForce(result, argType, calType)
                ElseIf argDef.ArrayDefinition Is Nothing AndAlso Not argDef.ShouldAddRef Then
                    Dim callingType As IIdentifierDefinition = Type()
                    Dim argTypeDef As IIdentifierDefinition = Nothing
                    If argDef.Type IsNot Nothing AndAlso argDef.Type.Type IsNot Nothing Then
                        argTypeDef = argDef.Type.Type
                    End If

                    result = ConvertToTypeDontForce(result, argType, calType, callingType, argTypeDef)
                End If

                ' ref becomes out when the parameter says so for this method. Directly assignable
                ' variables and fields get the keyword in front; anything else goes through a
                ' temporary, falling back to the plain text if no temporary name comes back.
                If argDef.ShouldAddRef() Then
                    Dim refOrOut As String = "ref"
                    If argDef.ShouldAddOut(methodDef) Then
                        refOrOut = "out"
                    End If
                    If PutRefInFrontOfArg(argDef) Then
                        result = refOrOut & " " & result
                    Else
                        Dim tempVarName As String = CreateTempVariable(argDef)
                        If tempVarName = "" Then
                            result = refOrOut & " " & result
                        Else
                            result = refOrOut & " " & tempVarName
                        End If
                    End If
                End If
            End If
        End If

        Dim leftParen As Boolean = False
        ' From VS2017 on, a leading tuple parenthesis is part of the value, so outer parentheses
        ' are stripped only in the other cases.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater AndAlso
            FirstLogicalToken IsNot Nothing AndAlso FirstLogicalToken.IsLeftParenToken AndAlso
            DirectCast(FirstLogicalToken, LeftParenToken).IsTuple Then
            leftParen = True
        End If
        If Not leftParen Then
            result = RemoveOutsideParenthesis(result)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Starts from the parameter definition's temp type. In VS2005-or-later projects, when the call
    ''' is made on a variable whose declaration carries generic type values, the generic type name
    ''' at ArgNbr replaces it.
    ''' </summary>
    Public Function TempVariableType(ByVal argDef As ArgumentDefinition) As String
        Dim result As String = argDef.TempVariableType(Me)
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso
            Irt IsNot Nothing Then
            Dim term As Term = Irt.LastTerm.PreviousTerm
            If term IsNot Nothing AndAlso term.Definition IsNot Nothing AndAlso
                term.Definition.IsVariableNameToken Then
                Dim dnt As VariableNameToken = DirectCast(term.Definition, VariableNameToken)
                If dnt.Definition IsNot Nothing Then
                    Dim gtc As GenericTypeTokenCollection = dnt.Definition.GenericTypeValues
                    If gtc IsNot Nothing Then
                        result = gtc.TypeName(ArgNbr)
                    End If
                End If
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' Backs a ref or out argument that cannot be passed directly. A declaration initialized from
    ''' the argument goes into the line's TempVariableLines. When the argument is a writable
    ''' property, an assignment back goes into PostTempVariableLines, so the callee's write reaches
    ''' the property. Returns the temporary's name.
    ''' </summary>
    Private Function CreateTempVariable(ByVal argDef As ArgumentDefinition) As String
        Try
            Dim ll As LogicalLine = LogicalLine()

            If ll Is Nothing Then
                ShouldntGetHere()
                Return ""
            End If
            Dim rl As RoutineLineAbstract = ll.ContainingRoutineLine

            Dim tempVarName As String = ""
            If rl Is Nothing Then
                ShouldntGetHere()
                tempVarName = "temp_" & argDef.Name.ToTargetLanguage
            Else
                ' The routine builds the name from temp_ plus the parameter name, e.g. from
                ' temp_count for parameter count.
                tempVarName = rl.MakeTempVarName("temp_" & argDef.Name.ToTargetLanguage)
            End If
            Dim tempVarType As String = TempVariableType(argDef)

            Dim isGuess As Boolean = False
            Dim ct As String = TypeToTargetType(isGuess)
            Dim argDefType As String = ""
            If argDef IsNot Nothing Then
                argDefType = argDef.TypeToTargetLanguage()
            End If
            ' The temporary takes the argument's own type when it is known, assignable, not
            ' object, not the generic or qualified form of the same name, and the parameter type
            ' does not end in &. A long argument for an int temp type fails CanAssignRefType, so
            ' the temporary stays int.
            If CanAssignRefType(tempVarType, ct) AndAlso Not isGuess AndAlso Not IsObjectType(ct) AndAlso
                Not tempVarType Like ct & "<*" AndAlso
                Not tempVarType Like "*." & ct AndAlso
                Not argDefType Like "*&" Then
                tempVarType = ct
            End If

            ' With name temp_count, type int and argument Size, this reads int temp_count = Size;
            ' a converted initializer is used when the types differ.
            Dim s As String = tempVarType & " " & tempVarName & " = " & ConvertToTypeDontForce(ToTargetLanguage, tempVarType, ct) & ";"
            ll.TempVariableLines.Add(s)

            If IsArgumentAssignable() Then
                s = ToTargetLanguage & " = " & tempVarName & ";"
                ll.PostTempVariableLines.Add(s)
            End If

            Return tempVarName
        Catch ex As Exception
            HandleException(ex)
            ' On failure the plain temp_ name is still returned, so the call text has an argument.
            Return "temp_" & argDef.Name.ToTargetLanguage
        End Try
    End Function
    ''' <summary>
    ''' True only for a reference to a property with a setter: either a source property line not
    ''' marked ReadOnly, or an external member reported as a writable property. Anything else,
    ''' including a failed lookup or cast, gives False.
    ''' </summary>
    Private Function IsArgumentAssignable() As Boolean
        Try
            If Not FirstLogicalToken.IsIdentifierReferenceToken Then Return False
            Dim def As IIdentifierDefinition = DirectCast(FirstLogicalToken, IdentifierReferenceToken).Definition
            If def Is Nothing Then Return False
            If def.IsTokenDefinition Then
                Dim ll As LogicalLine = DirectCast(def, Token).LogicalLine
                If ll Is Nothing OrElse Not ll.IsPropertyLine Then Exit Function
                If Not DirectCast(ll, PropertyLine).Modifiers.IsReadOnly Then
                    'This is a property with both a getter & setter
                    Return True
                Else
                    'This is a property with just a getter (read only property)
                    Return False
                End If
            Else
                Return DirectCast(def, ExternalMemberInfo).IsWritableProperty
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The line is found through the first token, and is Nothing when there is none.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine
        Dim t As Token = FirstToken
        If t Is Nothing Then Return Nothing
        Return t.LogicalLine
    End Function
    ''' <summary>
    ''' Decides whether ref or out can be written straight before the argument. Methods, properties,
    ''' enum members, variables without modifiers or marked ReadOnly, and init-only external fields
    ''' return False and so need a temporary.
    ''' </summary>
    Public Function PutRefInFrontOfArg(argdef As ArgumentDefinition) As Boolean
        If Not FirstLogicalToken.IsIdentifierReferenceToken Then Return False
        Dim ir As IdentifierReferenceToken = DirectCast(FirstLogicalToken, IdentifierReferenceToken)
        Dim def As IIdentifierDefinition = ir.Definition
        If def Is Nothing Then Return False
        If def.IsMethod Then Return False
        If def.IsProperty Then Return False
        If def.IsTokenDefinition AndAlso DirectCast(def, Token).IsEnumMemberNameToken Then Return False

        If def.IsVariableNameToken Then
            Dim ll As LogicalLine = CType(def, VariableNameToken).LogicalLine
            If ll Is Nothing Then Return False
            If ll.Modifiers Is Nothing Then Return False
            If ll.Modifiers.IsReadOnly Then Return False
        End If

        If def.IsExternalObject Then
            If Not DirectCast(def, ExternalObject).IsExternalMemberInfo Then
            Else
                Dim mi As ExternalMemberInfo = DirectCast(def, ExternalMemberInfo)
                If mi.MemberInfo.MemberType = Reflection.MemberTypes.Field Then
                    Dim m2 As Reflection.FieldInfo = DirectCast(mi.MemberInfo, Reflection.FieldInfo)
                    If m2.IsInitOnly Then
                        Return False
                    End If
                End If
            End If
        End If

        ' A lone variable must also have a type assignable to the parameter's, e.g. a long
        ' variable for an int parameter returns False.
        If ContentsCount = 1 Then
            If def.IsVariableNameToken AndAlso argdef IsNot Nothing Then
                Dim vd As VariableDefinition = DirectCast(CType(def, VariableNameToken).Definition, VariableDefinition)
                If vd IsNot Nothing Then
                    Dim calArgType As String = vd.TypeToTargetLanguage
                    Dim argType As String = argdef.TypeToTargetLanguage
                    If Not CanAssignRefType(argType, calArgType) Then Return False
                End If
            End If
            Return True
        End If

        ' Longer arguments qualify only as parenthesized groups that run to the last token, or
        ' that end in a variable reference; arr(i) is accepted, while arr(i) + 1 stops at + and is
        ' refused.
        Dim t As Token = ir.NextLogicalToken
        Do
            If t Is LastLogicalToken Then
                If t.IsIdentifierReferenceToken Then
                    Dim d As IIdentifierDefinition = DirectCast(t, IdentifierReferenceToken).Definition
                    If d IsNot Nothing AndAlso d.IsVariableNameToken Then Return True
                End If
                Return False
            End If
            If t.IsLeftParenToken Then
                t = DirectCast(t, LeftParenToken).MatchingRightParenToken
                If t Is Nothing Then Return False
                If t Is LastLogicalToken Then Return True
                t = t.NextLogicalToken
            Else
                Return False
            End If
        Loop While t IsNot Nothing

        Return True
    End Function
    ''' <summary>
    ''' Lists pairs of calling type and parameter type that cannot share a reference, e.g. a long
    ''' value for an int parameter or a string value for an object parameter; any pair not listed
    ''' returns True.
    ''' </summary>
    Private Function CanAssignRefType(argType As String, callingType As String) As Boolean
        Select Case callingType
            Case "long"
                Select Case argType
                    Case "int", "short"
                        Return False
                End Select
            Case "string"
                Select Case argType
                    Case "object"
                        Return False
                End Select
            Case "double"
                Select Case argType
                    Case "object", "float"
                        Return False
                End Select
            Case "float"
                Select Case argType
                    Case "object"
                        Return False
                End Select
            Case "byte[]"
                Select Case argType
                    Case "System.ValueType"
                        Return False
                End Select
            Case "int"
                Select Case argType
                    Case "short", "uint"
                        Return False
                End Select
            Case "object"
                Select Case argType
                    Case "ADODB.Connection", "string"
                        Return False
                End Select
            Case "System.Array"
                Select Case argType
                    Case "object"
                        Return False
                End Select
        End Select

        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String = ""
        ' Target array indexes must be int: known float, double, single or object types get an
        ' (int) cast, parenthesized when needed, and known strings are parsed, e.g. a double d
        ' becomes (int) d. Guessed types are left as they are.
        If IsArraySubscript Then
            Dim isGuess As Boolean = False
            Dim aType As String = TypeToTargetType(isGuess)
            If Not isGuess AndAlso (aType = "float" OrElse aType = "double" OrElse
                                    aType = "object" OrElse aType = "single" OrElse
                                    aType = "System.Single" OrElse aType = "System.Double") Then
                If NeedsParenthesisToCast() Then
                    result = "(int) (" & MyBase.ToTargetLanguage & ")"
                Else
                    result = "(int) " & MyBase.ToTargetLanguage
                End If
            ElseIf Not isGuess AndAlso IsStringType(aType) Then
                result = "int.Parse(" & MyBase.ToTargetLanguage & ")"
            Else
                result = MyBase.ToTargetLanguage
            End If
        Else
            result = MyBase.ToTargetLanguage
        End If

        Dim leftParen As Boolean = False
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater AndAlso
            FirstLogicalToken IsNot Nothing AndAlso FirstLogicalToken.IsLeftParenToken AndAlso
            DirectCast(FirstLogicalToken, LeftParenToken).IsTuple Then
            leftParen = True
        End If
        If Not leftParen Then
            result = RemoveOutsideParenthesis(result)
        End If
        Return result
    End Function
End Class
