' Turns the arguments of a call into a comma-separated target-language argument list, filling gaps
' with defaults, `Type.Missing`, `ref`/`out` temporaries or parameter names as the called
' definition requires. CallingArgumentsToTargetLanguage is the entry point: it first marks
' parentheses that index arrays or Lists as subscripts, swaps an event name for its event line,
' then picks one of three renderers: caller order, definition order, or `name: value` form. The
' named form is chosen only when CurrentProject.IsVS2010OrGreater holds and
' MissingArgumentsBeforeSpecified or the caller's own names require it. The module also holds a
' recursive directory collector and a normaliser for numeric type names.
Partial Public Module ModMain


#Region "CallingArguments"
    ''' <summary>
    ''' Walks the definition's parameters in declared order, with j as the parameter position. Each
    ''' supplied argument is rendered against its parameter, and each absent one gets a placeholder
    ''' or default. Returns "" when there is no definition or no argument list.
    ''' </summary>
    Public Function CallingArgumentsInDefinitionOrder(ByVal callingArguments As ArgumentCollection,
                                                      ByVal definition As IIdentifierDefinition,
                                                      ByVal hasNamedArguments As Boolean,
                                                      ByVal logicalLine As LogicalLine) As String
        Dim sb As String = ""
        Dim j As Integer = 0

        If definition Is Nothing Then
            Return sb
        End If

        If definition.Arguments Is Nothing Then Return sb

        Dim callingArg As CallingArgumentTokenCollection
        For Each var As ArgumentDefinition In definition.Arguments.Contents

            ' The separator is written before the argument, so every branch below that emits
            ' nothing must strip the trailing ", " itself.
            If (j > 0) Then
                sb += ", "
            End If

            ' GetCallingArg receives the parameter, its position j and the named-argument flag; a
            ' Nothing or empty result means the caller gave nothing for this parameter.
            callingArg = GetCallingArg(callingArguments, var, hasNamedArguments, j)
            If callingArg Is Nothing OrElse
                callingArg.ContentsCount = 0 Then
                ' output the default
                If var.IsExternalType AndAlso Not var.ShouldAddRef Then
                    sb += "Type.Missing"
                Else

                    Dim outputDefaultValue As Boolean = False
                    ' A ParamArray parameter past the last supplied argument has nothing to pass,
                    ' so its separator is removed and the loop stops; for `(a, ParamArray rest())`
                    ' called with one argument, j=1 ≥ 1 and the output is just the first argument.
                    If j >= callingArguments.ContentsCount AndAlso var.IsParamArray Then
                        If sb.Length >= 2 AndAlso
                            Right(sb, 2) = ", " Then
                            sb = Left(sb.ToString, sb.Length - 2)
                        End If
                        Exit For
                    Else
                        If Not CurrentProject Is Nothing AndAlso
                            CurrentProject.IsVS2010OrGreater Then
                            ' An omitted argument is dropped here, but the loop continues and j
                            ' still advances, so later parameters keep their positions.
                            If ShouldNotOutputArgument(var, definition, j) Then
                                If sb.Length >= 2 AndAlso
                                    Right(sb, 2) = ", " Then
                                    sb = Left(sb.ToString, sb.Length - 2)
                                End If
                            Else
                                outputDefaultValue = True
                            End If
                        Else
                            outputDefaultValue = True
                        End If
                    End If
                    If outputDefaultValue Then
                        Dim defaultValue = var.DefaultValue()
                        Dim defaultValueTypeFullName As String = "object"
                        If Not var Is Nothing Then
                            ' With no argument at all the type comes from the parameter; with an
                            ' empty argument it comes from that argument, given the parameter.
                            If callingArg Is Nothing Then
                                defaultValueTypeFullName = var.TempVariableType(callingArg)
                            Else
                                defaultValueTypeFullName = callingArg.TempVariableType(var)
                            End If
                        End If
                        ' A literal null cannot be passed by reference, so a temporary is declared
                        ' on the logical line and passed instead; for type `string` outside a
                        ' routine this emits `ref null_string` and adds `string null_string =
                        ' null;`. logicalLine must not be Nothing here.
                        If defaultValue = "null" AndAlso
                            var.ShouldAddRef AndAlso
                            Not defaultValueTypeFullName Is Nothing Then
                            Dim containingRoutineLine As RoutineLineAbstract = logicalLine.ContainingRoutineLine
                            Dim tempVarName As String = "null_" + defaultValueTypeFullName
                            If Not containingRoutineLine Is Nothing Then tempVarName = containingRoutineLine.MakeTempVarName("null_" + defaultValueTypeFullName)
                            ' ShouldAddOut decides between `out` and `ref` for the temporary.
                            If var.ShouldAddOut(definition) Then
                                sb += "out " + tempVarName
                            Else
                                sb += "ref " + tempVarName
                            End If
                            logicalLine.TempVariableLines.Add(defaultValueTypeFullName + " " + tempVarName + " = null;")
                        Else
                            If Not var.Value Is Nothing Then
                                ' if I'm setting a default value where the calling value is null
                                ' then make sure that I cast null to the appropriate type.
                                defaultValue = ConvertToTypeDontForce(defaultValue, defaultValueTypeFullName,
                                                                      var.Value.TypeToTargetType(), var.Value.Type(), var.Type)
                            End If
                            sb += defaultValue
                        End If
                    End If

                End If
            Else
                ' A supplied argument is rendered with knowledge of its parameter and the whole
                ' argument collection.
                sb += callingArg.ArgDefToTargetLanguage(var, definition, callingArguments)
            End If

            j += 1
        Next var

        Return sb
    End Function
    ''' <summary>
    ''' Joins each argument's own rendering with ", " and ignores the definition; an empty
    ''' collection gives "".
    ''' </summary>
    Public Function CallingArgumentsInOriginalOrder(ByVal callingArguments As ArgumentCollection) As String
        Dim sb As New System.Text.StringBuilder()

        For i As Integer = 0 To callingArguments.ContentsCount - 1
            If i > 0 Then
                sb.Append(", ")
            End If
            Dim callingArg As CallingArgumentTokenCollection = callingArguments(i)
            sb.Append(callingArg.ToTargetLanguage())
        Next i

        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Returns True only when an omittable missing parameter is followed by a later one that is not
    ''' omitted, because positional output would then shift. For parameters (a, b, c) called as
    ''' `f(1, , 3)`, the missing b sets the flag and c returns True; if only trailing parameters are
    ''' missing, it returns False.
    ''' </summary>
    Public Function MissingArgumentsBeforeSpecified(ByVal callingArguments As ArgumentCollection,
                                                    ByVal definition As IIdentifierDefinition) As Boolean
        Dim hasMissingArgument As Boolean = False
        Dim index As Integer = -1

        If definition Is Nothing Then
            Return False
        End If

        If definition.Arguments Is Nothing Then Return False

        For Each var As ArgumentDefinition In definition.Arguments.Contents

            index += 1

            Dim callingArg As CallingArgumentTokenCollection = GetCallingArg(callingArguments, var, False, index)
            If callingArg Is Nothing OrElse
                callingArg.ContentsCount = 0 Then
                ' External-type parameters are not counted as missing because definition order
                ' fills them with `Type.Missing`.
                If Not var.IsExternalType AndAlso
                    ShouldNotOutputArgument(var, definition, index) Then
                    hasMissingArgument = True
                    Continue For
                End If
            End If

            ' Reached only for a parameter that is present or not omittable, so an earlier gap
            ' means a later argument would land in the wrong slot.
            If hasMissingArgument Then
                Return True
            End If

        Next var

        Return False
    End Function
    Public Function CallingArgumentsByName(ByVal callingArguments As ArgumentCollection,
                                           ByVal definition As IIdentifierDefinition,
                                           ByVal hasNamedArguments As Boolean) As String
        Dim sb As New System.Text.StringBuilder()

        ' With names in the call, arguments are emitted in the caller's order, each prefixed by a
        ' resolved parameter name.
        If hasNamedArguments Then
            Dim argumentOutputCount As Integer = 0
            For i As Integer = 0 To callingArguments.ContentsCount - 1   ' callingArguments
                If argumentOutputCount > 0 Then
                    sb.Append(", ")
                End If

                Dim callingArg As CallingArgumentTokenCollection = callingArguments(i)
                ' A fully blank argument is skipped, and argumentOutputCount rather than i
                ' controls separators, so no doubled ", " appears.
                If callingArg.ArgumentName = "" AndAlso
                    callingArg.ToTargetLanguage() = "" Then
                    ' don't do anything
                Else
                    Dim argName As String = callingArg.ArgumentName
                    Dim arg As ArgumentDefinition = Nothing
                    If Not definition Is Nothing Then
                        Dim j As Integer = 0
                        For Each arg In definition.Arguments.Contents
                            ' An argument with no name (Nothing) takes the name of the parameter
                            ' at the same position i.
                            If argName Is Nothing Then
                                If j = i Then
                                    argName = arg.Name.ToTargetLanguage()
                                    Exit For
                                End If
                            Else
                                If Not arg Is Nothing AndAlso
                                    Not arg.Name Is Nothing AndAlso
                                    Not argName Is Nothing Then
                                    ' Names match case-insensitively and the definition's spelling
                                    ' is emitted, so `Count:=x` against a parameter named `count`
                                    ' becomes `count: x`.
                                    If argName.ToUpper = arg.Name.ToTargetLanguage().ToUpper Then
                                        argName = arg.Name.ToTargetLanguage()
                                        Exit For
                                    End If
                                End If
                            End If
                            j += 1
                        Next arg
                    End If
                    sb.Append(argName)
                    sb.Append(": ")
                    ' `ref ` is added only when the parameter is by reference and the argument
                    ' itself agrees via PutRefInFrontOfArg.
                    If Not arg Is Nothing AndAlso arg.ShouldAddRef AndAlso callingArg.PutRefInFrontOfArg(arg) Then
                        sb.Append("ref ")
                    End If
                    sb.Append(callingArg.ToTargetLanguage())

                    argumentOutputCount += 1
                End If
            Next i

        Else
            ' Without caller names, this branch is reached because of a gap; it walks the
            ' definition and names only supplied arguments, so `f(1, , 3)` over (a, b, c) gives
            ' `a: 1, c: 3`. definition must not be Nothing here.
            Dim i As Integer = 0
            Dim argumentOutputCount As Integer = 0
            For Each var As ArgumentDefinition In definition.Arguments.Contents

                ' need to get the output in the proper order
                Dim callingArg As CallingArgumentTokenCollection = GetCallingArg(callingArguments, var, hasNamedArguments, i)
                If Not callingArg Is Nothing AndAlso
                    callingArg.ContentsCount > 0 Then
                    If argumentOutputCount > 0 Then
                        sb.Append(", ")
                    End If
                    sb.Append(var.Name.ToTargetLanguage())
                    sb.Append(": ")
                    sb.Append(callingArg.ArgDefToTargetLanguage(var, definition, Nothing))

                    argumentOutputCount += 1
                End If

                i += 1
            Next var
        End If


        Return sb.ToString
    End Function
    ''' <summary>
    ''' Any exception is passed to HandleException and yields "" instead of propagating.
    ''' </summary>
    Public Function CallingArgumentsToTargetLanguage(ByVal callingArguments As ArgumentCollection,
                                                     ByVal definition As IIdentifierDefinition,
                                                     ByVal logicalLine As LogicalLine) As String
        Try
            If callingArguments Is Nothing Then
                Return ""
            End If

            If definition Is Nothing Then
                Return callingArguments.ToTargetLanguage()
            End If


            ' For a variable or argument that is an array, or whose type has a default property,
            ' parentheses may be indexing rather than a call.
            If (definition.IsVariableNameToken OrElse definition.IsArgumentNameToken) AndAlso
                (definition.IsArray OrElse
                (Not definition.Type Is Nothing AndAlso Not definition.Type.DefaultPropertyType Is Nothing)) Then
                If callingArguments.ContentsCount > 0 Then
                    Dim callingArg As CallingArgumentTokenCollection = callingArguments(0)
                    ' The check requires that the first argument is preceded by a left paren
                    ' flagged ForArray.
                    If callingArg.ContentsCount > 0 AndAlso
                        Not callingArg.FirstLogicalToken.PrevLogicalToken Is Nothing AndAlso
                        callingArg.FirstLogicalToken.PrevLogicalToken.IsLeftParenToken AndAlso
                        CType(callingArg.FirstLogicalToken.PrevLogicalToken, LeftParenToken).ForArray AndAlso
                        callingArg.ContentsCount > 0 Then
                        Dim firstToken As Token = callingArg(0)
                        If Not firstToken.PrevLogicalToken Is Nothing AndAlso
                            firstToken.PrevLogicalToken.IsLeftParenToken Then
                            ' Two logical tokens back from the first argument is the identifier
                            ' written before the parenthesis.
                            firstToken = firstToken.PrevSecondLogicalToken
                            If Not firstToken Is Nothing AndAlso
                                firstToken.IsIdentifierReferenceToken Then
                                Dim def As IIdentifierDefinition = firstToken.AsIdentifierReferenceToken.Definition
                                If Not def Is Nothing AndAlso
                                    (def.IsVariableNameToken OrElse
                                    def.IsArgumentNameToken) Then

                                    Dim varDef As VariableConstantDefinition = CType(def, VariableConstantNameToken).Definition
                                    If Not varDef Is Nothing Then
                                        Dim neededByList As Boolean = False

                                        If Not CurrentProject Is Nothing AndAlso
                                            CurrentProject.IsVS2005OrGreater Then
                                            ' A non-array variable with generic type values whose
                                            ' TypeName(1) is "int" counts as List-like, as does
                                            ' one whose type's full name starts with
                                            ' System.Collections.Generic.List.
                                            If varDef.ArrayDefinition Is Nothing AndAlso
                                                Not varDef.GenericTypeValues Is Nothing AndAlso
                                                varDef.GenericTypeValues.NbrArguments > 0 AndAlso
                                                varDef.GenericTypeValues.TypeName(1) = "int" Then
                                                neededByList = True
                                            End If

                                            If Not varDef.Type Is Nothing AndAlso
                                                Not varDef.Type.Type Is Nothing AndAlso
                                                varDef.Type.Type.FullName Like "System.Collections.Generic.List*" Then
                                                neededByList = True
                                            End If
                                        End If

                                        ' Any variable with an array definition needs subscripts
                                        ' regardless of the project setting.
                                        If Not varDef.ArrayDefinition Is Nothing Then
                                            neededByList = True
                                        End If

                                        If neededByList Then
                                            ' Every argument is flagged, so each renders as a
                                            ' subscript.
                                            For Each callarg As CallingArgumentTokenCollection In callingArguments.Contents
                                                callarg.IsArraySubscript = True
                                            Next callarg
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            ElseIf Not definition Is Nothing AndAlso
                definition.FullName Like "System.Collections.Generic.List*" AndAlso
                Not callingArguments Is Nothing Then
                ' I'm calling out a List as an array subscript
                If callingArguments.ContentsCount = 1 Then
                    ' A single argument to a definition named like a generic List is treated as an
                    ' index.
                    For Each callingArg As CallingArgumentTokenCollection In callingArguments.Contents
                        callingArg.IsArraySubscript = True
                    Next callingArg

                End If

            End If

            ' An event name is replaced by its event line so the declared event parameters are
            ' used.
            If definition.IsTokenDefinition Then
                If CType(definition, Token).IsEventNameToken Then
                    Dim eventLine As LogicalLine = definition.LogicalLine
                    If Not eventLine Is Nothing AndAlso eventLine.IsEventLine Then
                        definition = CType(eventLine, EventLine)
                    End If
                End If
            End If
            ' The argument list is read before the TypeNameToken swap below, so the count
            ' comparisons use the original definition's arguments while the renderers receive the
            ' swapped definition.
            Dim definitionArguments As ArgumentDefinitionCollection = definition.Arguments
            If definitionArguments Is Nothing Then Return callingArguments.ToTargetLanguage()

            If Not definition.IsClassNameToken AndAlso definition.IsTypeNameToken Then
                definition = CType(definition, TypeNameToken).Definition
            End If

            ' A definition with no parameters but supplied arguments is passed through unchanged.
            If definitionArguments.ContentsCount = 0 AndAlso
                callingArguments.ContentsCount > 0 Then
                Return callingArguments.ToTargetLanguage()
            End If

            Dim hasNamedArguments As Boolean = callingArguments.HasNamedArguments
            ' Named output is used only when the project setting allows it; otherwise gaps fall
            ' through to definition order.
            If Not CurrentProject Is Nothing AndAlso
                CurrentProject.IsVS2010OrGreater Then
                If hasNamedArguments OrElse
                    MissingArgumentsBeforeSpecified(callingArguments, definition) Then
                    Return CallingArgumentsByName(callingArguments, definition, hasNamedArguments)
                End If
            End If

            ' More arguments than parameters, or a type-name swap that produced no definition,
            ' falls back to caller order.
            If callingArguments.ContentsCount > definitionArguments.ContentsCount OrElse
                definition Is Nothing Then
                Return CallingArgumentsInOriginalOrder(callingArguments)
            Else

                Return CallingArgumentsInDefinitionOrder(callingArguments, definition, hasNamedArguments, logicalLine)

            End If
        Catch ex As Exception
            Call HandleException(ex)
            Return ""
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Depth-first: appends the immediate subdirectories of StartPath, then recurses into each, so
    ''' the list ends with every descendant directory but not StartPath itself. Exceptions from
    ''' IO.Directory.GetDirectories propagate to the caller.
    ''' </summary>
    Public Sub GetDirectories(ByVal StartPath As String, ByRef DirectoryList As System.Collections.ArrayList)

        Dim dirs As String()

        dirs = IO.Directory.GetDirectories(StartPath)

        DirectoryList.AddRange(dirs)

        For Each dir As String In dirs
            Call GetDirectories(dir, DirectoryList)
        Next dir

        Return
    End Sub

    ''' <summary>
    ''' Maps a numeric type name to its short keyword, ignoring case and every "SYSTEM." occurrence:
    ''' "System.Int32" and "Integer" give "int", while an unlisted name such as "UInt32" is returned
    ''' unchanged, as are Nothing and "".
    ''' </summary>
    Public Function StandardTargetNumericType(ByVal type As String) As String
        If type Is Nothing Then
            Return type
        End If
        If type = "" Then
            Return type
        End If
        Select Case type.ToUpper.Replace("SYSTEM.", "")
            Case "INT32", "INTEGER", "INT"
                Return "int"
            Case "LONG", "INT64"
                Return "long"
            Case "DOUBLE"
                Return "double"
            Case "SINGLE", "FLOAT"
                Return "float"
            Case "DECIMAL"
                Return "decimal"
            Case "INT16", "SHORT"
                Return "short"
            Case "UINT16", "USHORT"
                Return "ushort"
            Case "BYTE"
                Return "byte"
            Case "OBJECT"
                Return "object"
            Case Else
                Return type
        End Select
    End Function

End Module
