Option Strict On
Option Explicit On
Imports System.Reflection
Public NotInheritable Class AddressOfToken
    Inherits KeywordToken

    Public Sub New()
        ' Every instance, including ones built with no further use, is added to AddressOfTokens as
        ' it is constructed.
        AddressOfTokens.Add(Me)
    End Sub
    Public Overrides Function IsAddressOfToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AddressOf"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' For these projects, when the line uses a Func, no delegate constructor text is written
        ' and the method group is left bare.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso IsFuncAssignment() Then
            Return ""
        Else
            Dim source As String = ""
            ' The three pattern checks run in this order and the first that returns True wins,
            ' even when it sets source to "". IsConstructorArgument is reached only when
            ' ArgumentInCallingRoutine found no usable argument definition.
            If NewTypeNameAddressOfPattern(source) Then
                Return source
            ElseIf ArgumentInCallingRoutine(source) Then
                Return source
            ElseIf IsConstructorArgument(source) Then
                Return source
            Else
                If NextLogicalToken() IsNot Nothing AndAlso NextLogicalToken.IsIdentifierReferenceToken Then
                    ' The right paren after the next identifier closes the "new X(" that every
                    ' return below produces.
                    CType(NextLogicalToken, IdentifierReferenceToken).OutputRightParenAfterToken = True
                End If
                If LogicalLine.IsVariableDeclarationLine Then
                    'converting a variable declaration line to a new constructor statement - need to determine class type of new constructor statement:
                    'If this declaration line is setting a variableconstantdefinition - determine the type of the variableconstantdefinition
                    Dim loopVar1 As VariableDefinition
                    For Each loopVar1 In CType(LogicalLine, VariableDeclarationLine).Definitions.Contents
                        With loopVar1
                            ' Only definitions whose value starts with AddressOf qualify; the
                            ' inner loop then picks the definition that holds this very token, so
                            ' a line declaring several variables uses the right type.
                            If loopVar1 IsNot Nothing AndAlso .Value IsNot Nothing AndAlso .Value.ContentsCount > 0 AndAlso .Value.FirstLogicalToken.IsAddressOfToken Then
                                Dim tok As Token
                                For Each tok In .Value.Contents
                                    If tok Is Me Then
                                        'should be granted the first callready token
                                        Dim strType As String = CType(loopVar1.Type, IVBConverterObject).ToTargetLanguage("")
                                        If loopVar1.Type.IsTypeNameToken Then
                                            Dim tntDef As IIdentifierDefinition = CType(loopVar1.Type, TypeNameToken).Definition
                                            If tntDef IsNot Nothing Then
                                                Dim strTypeFullName As String = tntDef.FullName
                                                If strTypeFullName <> "" Then
                                                    'because of class name changes we have to figure out if source includes a namespace path within it
                                                    Dim sourceNames() As String = Split(strTypeFullName, ".")
                                                    Dim targetNames() As String = Split(LogicalLine.FullyQualifiedName, ".")
                                                    Dim strTargetTypeName As String = ""
                                                    Dim boolUseSourceName As Boolean = True
                                                    Dim i As Integer
                                                    For i = 0 To sourceNames.Length - 1
                                                        ' After the first mismatch every later segment is
                                                        ' kept, even ones that match again: "A.X.B.H" seen
                                                        ' from "A.Y.B" gives "X.B.H".
                                                        If targetNames.Length <= i OrElse boolUseSourceName = False OrElse targetNames(i).ToUpper <> sourceNames(i).ToUpper Then
                                                            boolUseSourceName = False
                                                            If strTargetTypeName = "" Then
                                                                strTargetTypeName = sourceNames(i)
                                                            Else
                                                                strTargetTypeName &= "." & sourceNames(i)
                                                            End If
                                                        End If
                                                    Next i
                                                    ' Whenever a full name was found, the reduced name
                                                    ' replaces the converted type text.
                                                    If strTargetTypeName <> strType Then
                                                        strType = strTargetTypeName
                                                    End If
                                                End If
                                            End If
                                        End If

                                        Return "new " & strType & "("
                                    End If
                                Next
                            End If
                        End With
                    Next
                End If

                If LogicalLine IsNot Nothing AndAlso LogicalLine.IsAssignmentLine Then
                    Dim lst As AssignmentLeftSideTokenCollection = CType(LogicalLine, AssignmentLine).LeftSideTokens
                    If lst.ContentsCount = 1 AndAlso lst(0).IsIdentifierReferenceToken Then
                        'could assume that this could be an event assignment - should verify that it is an event?
                        Dim idd As IIdentifierDefinition = CType(lst(0), IdentifierReferenceToken).Definition
                        ' Applies only to a lone identifier on the left whose definition is a
                        ' variable declared on a declaration line; its declared type names the
                        ' delegate.
                        If idd IsNot Nothing AndAlso idd.IsVariableNameToken AndAlso CType(idd, VariableNameToken).LogicalLine.IsVariableDeclarationLine Then
                            'determine the type of the variableconstantdefinition
                            Dim loopVar1 As VariableDefinition
                            For Each loopVar1 In CType(CType(idd, VariableNameToken).LogicalLine, VariableDeclarationLine).Definitions.Contents
                                With loopVar1
                                    If .Type IsNot Nothing Then
                                        ' A generic delegate type leaves the method group bare, with
                                        ' no constructor text and no closing right paren.
                                        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso .GenericTypeValues IsNot Nothing Then
                                            'we already output the Type inside <> above in the addressOf logic
                                            If NextLogicalToken() IsNot Nothing AndAlso NextLogicalToken.IsIdentifierReferenceToken Then
                                                CType(NextLogicalToken, IdentifierReferenceToken).OutputRightParenAfterToken = False
                                            End If
                                            Return ""
                                        Else
                                            ' The first definition on the declaring line that has
                                            ' a type decides the result.
                                            Return "new " & .TypeToTargetLanguage & "("
                                        End If
                                    End If
                                End With
                            Next
                        End If
                    End If
                End If
                'this addressof is not followed by a new statement - do not know the type of the eventhandler
                'so am just defaulting to System.EventHandler - may never have caught this before because developers may always
                'use new statement when a type is not specified
                Return "new System.EventHandler("
            End If
        End If
    End Function

    ''' <summary>
    ''' True when any token on the line is a Func token, or when the left side of an assignment
    ''' resolves to a Func type name. A thrown exception is passed to HandleException and gives
    ''' False.
    ''' </summary>
    Private Function IsFuncAssignment() As Boolean
        Try
            If LogicalLine Is Nothing Then Return False
            Dim tok As Token
            For Each tok In LogicalLine.Tokens.Contents
                If tok.IsFuncToken Then Return True
            Next
            If LogicalLine.IsAssignmentLine Then
                Dim lst As AssignmentLeftSideTokenCollection = CType(LogicalLine, AssignmentLine).LeftSideTokens
                Dim tn As IIdentifierDefinition = lst.Type
                If tn IsNot Nothing Then
                    tn = tn.Type
                    If tn IsNot Nothing AndAlso tn.IsTypeNameToken AndAlso CType(tn, TypeNameToken).IsFuncToken Then Return True
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return False
    End Function
    Private Function ArgumentInCallingRoutine(ByRef s As String) As Boolean
        Try
            Dim idx As Integer
            Dim trt As IdentifierReferenceToken = Nothing
            If IsArgumentInCallingRoutine(idx, trt) Then
                ' Returning True with "" still stops the caller from trying the later patterns.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                    'can always do addHandler (SomeControl.Click + Me.SomeRoutine)
                    'so we should not be using the new statement
                    s = ""
                    Return True
                End If
                Dim id As IIdentifierDefinition = trt.Definition
                Dim strTrtTargetLanguage As String
                ' idx is one-based, so Contents(idx - 1) is the matching parameter and the count
                ' must be at least idx.
                If id IsNot Nothing AndAlso id.Arguments.ContentsCount >= idx Then
                    With CType(id.Arguments.Contents(idx - 1), ArgumentDefinition)
                        '.Type is always going to be an externalobject - if it were a typeNameToken - then we would have dealt with it in
                        'ArgumentDefinitionCollection.DefineExternal()
                        'once we know that it is an externalobject - we need to find out if this is a DTE expression - check the current value of CurrentProject.ProjectType
                        'if a PocketPC project then we have to use the Predicate<> genericArgument
                        Dim tntTrt As Token = trt.NextLogicalToken
                        ' Like "Predicate`*" and "Action`*" match reflected generic names such as
                        ' "Predicate`1", and only when the next token refers to a routine.
                        If tntTrt IsNot Nothing AndAlso .Type.IsExternalObject AndAlso tntTrt.IsIdentifierReferenceToken() AndAlso (CType(.Type, ExternalType).Name Like "Predicate`*" OrElse _
                                CType(.Type, ExternalType).Name Like "Action`*") AndAlso _
                                CType(tntTrt, IdentifierReferenceToken).Definition.IsRoutineNameToken Then
                            s = ""
                            Return True
                        ElseIf tntTrt IsNot Nothing AndAlso tntTrt.IsIdentifierReferenceToken Then
                            'this will handle all constructs that we will output instead of an AddressOf
                            'the OutputRightParenAfterToken property causes a right paren to be output after an identifierReferenceToken
                            CType(tntTrt, IdentifierReferenceToken).OutputRightParenAfterToken = True
                        End If

                        ' Names starting with System. or Microsoft. are used as they are. Any
                        ' other name is qualified with the containing type's full name, which
                        ' needs .Type to be a TypeNameToken. A failed cast or missing line throws,
                        ' and only then does the fallback below run.
                        Try
                            Dim returnString As String = CType(.Type, IVBConverterObject).ToTargetLanguage("")
                            If returnString Like "System.*" OrElse returnString Like "Microsoft.*" Then
                                strTrtTargetLanguage = returnString
                            Else
                                'the type is not in the current namespace - try getting the namespace of the type that contains the method
                                strTrtTargetLanguage = CType(.Type, TypeNameToken).LogicalLine.ContainingTypeLine.FullyQualifiedName & "." & returnString
                            End If
                            ' "+" is the nested-type separator in reflected names; C# wants ".".
                            strTrtTargetLanguage = Replace(strTrtTargetLanguage, "+", ".")
                            strTrtTargetLanguage = Split(strTrtTargetLanguage, "`")(0)
                            s = "new " & strTrtTargetLanguage & "("
                            Return True
                        Catch
                        End Try

                        strTrtTargetLanguage = CType(.Type, IVBConverterObject).ToTargetLanguage("")
                        'if the type has a "`" within it strip it off - as it means the type definition is a genericType and not generic instance
                        strTrtTargetLanguage = Replace(strTrtTargetLanguage, "+", ".")
                        ' Cuts the generic arity suffix, for example "Predicate`1" becomes
                        ' "Predicate".
                        strTrtTargetLanguage = Split(strTrtTargetLanguage, "`")(0)
                        s = "new " & strTrtTargetLanguage & "("
                        Return True
                    End With
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Function IsConstructorArgument(ByRef s As String) As Boolean
        Dim prvTok As Token = PrevLogicalToken()
        If prvTok IsNot Nothing Then
            Dim idx As Integer
            Dim idTok As IdentifierReferenceToken = Nothing
            ' Only an AddressOf right after "(" or "," inside a call whose routine is preceded by
            ' New matches; the result is then empty text.
            If (prvTok.IsLeftParenToken OrElse prvTok.IsCommaToken) AndAlso IsArgumentInCallingRoutine(idx, idTok) Then
                'now need to get preceding Tokens before new for addressof
                prvTok = idTok.PrevLogicalToken
                If prvTok IsNot Nothing AndAlso prvTok.IsNewToken Then
                    s = ""
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    Private Function NewTypeNameAddressOfPattern(ByRef s As String) As Boolean
        Try
            Dim prevTok As Token = PrevLogicalToken()
            Dim leftParenTok As Token
            If prevTok IsNot Nothing AndAlso prevTok.IsLeftParenToken Then
                prevTok = prevTok.PrevLogicalToken
                If prevTok IsNot Nothing Then
                    leftParenTok = prevTok
                    ' A ")" here means the form "New X(Of T)(AddressOf ...)". Its matching "("
                    ' must be followed by Of, otherwise the whole pattern is rejected.
                    If leftParenTok IsNot Nothing AndAlso leftParenTok.IsRightParenToken Then
                        leftParenTok = CType(leftParenTok, RightParenToken).MatchingLeftParenToken
                        'if this is a cast of the addressOf - then do not do this logic
                        If leftParenTok IsNot Nothing AndAlso Not leftParenTok.NextLogicalToken.IsOfToken() Then
                            Return False
                        Else
                            prevTok = leftParenTok.PrevLogicalToken
                        End If
                    End If
                    ' The token before the type name must be New for this pattern to apply.
                    prevTok = prevTok.PrevLogicalToken
                    If prevTok IsNot Nothing AndAlso prevTok.IsNewToken Then
                        Dim str As String
                        ' In the Of form, leftParenTok holds the matched left paren rather than
                        ' the type name. The match is on the uppercased text, so only the three
                        ' spellings of Thread map to ThreadStart.
                        Select Case leftParenTok.Value.ToUpper
                            Case "THREAD"
                                str = "System.Threading.ThreadStart"
                            Case "THREADING.THREAD"
                                str = "System.Threading.ThreadStart"
                            Case "SYSTEM.THREADING.THREAD"
                                str = "System.Threading.ThreadStart"
                            Case Else
                                'just give up and do not do the new override - do not know what happens with the third case today
                                s = ""
                                Return True
                        End Select
                        Dim nt As Token = NextLogicalToken
                        If nt IsNot Nothing AndAlso nt.IsIdentifierReferenceToken() Then
                            CType(nt, IdentifierReferenceToken).OutputRightParenAfterToken = True
                        End If
                        s = "new " & str & "("
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the C# parameter list implied by the target delegate. Sources are tried in order: the
    ''' called routine's parameter type, a declaration or assignment after "=", "New SomeDelegate(",
    ''' then an AddHandler event. The result is "" when none applies.
    ''' </summary>
    Public Function ImpliedArguments() As String
        Dim idx As Integer
        Dim trt As IdentifierReferenceToken = Nothing
        Dim impliedStr As String = ""
        If IsArgumentInCallingRoutine(idx, trt) Then
            Dim id As IIdentifierDefinition = trt.Definition
            If id IsNot Nothing AndAlso id.Arguments.ContentsCount >= idx Then
                With CType(id.Arguments.Contents(idx - 1), ArgumentDefinition)
                    'generalize implicitArguments for addressOf:
                    'automatically gets here if the argument type of the addressOf argument is not a variable/field/property
                    'address of someDelegate => the type of "someDelegate" determines what the addressOf requires as implicit arguments
                    'of the right constructed Lambdaish delegate line -
                    Try
                        ' Each Try treats a failed cast, such as a type that is not a delegate
                        ' line, as no match and moves on to the next source.
                        impliedStr = CType(CType(.Type, TypeNameToken).Definition.LogicalLine, DelegateLine).Arguments.ToTargetLanguage
                        Return impliedStr
                    Catch
                    End Try
                End With
            End If
        End If

        'is this addressOf being assigned during a variable declaration line or a variable/property/field assignment line?
        'or before a new thereby a method newObjectCreation with an argument that is a delegate
        Dim prevTok As Token = PrevLogicalToken()
        If prevTok IsNot Nothing AndAlso prevTok.IsEqualsToken AndAlso LogicalLine IsNot Nothing Then
            If LogicalLine.IsVariableDeclarationLine Then
                ' Only the first definition on the declaration line is consulted.
                With CType(CType(LogicalLine, VariableDeclarationLine).Definitions(0), VariableDefinition)
                    Try
                        impliedStr = CType(CType(.Type, TypeNameToken).Definition.LogicalLine, DelegateLine).Arguments.ToTargetLanguage
                        Return impliedStr
                    Catch
                    End Try
                End With
            ElseIf LogicalLine.IsAssignmentLine Then
                Dim v As AssignmentLine = CType(LogicalLine, AssignmentLine)
                If v.LeftSideTokens.ContentsCount = 1 AndAlso v.FirstLogicalToken.IsIdentifierReferenceToken Then
                    Dim tokIdd As IIdentifierDefinition = CType(v.FirstLogicalToken, IdentifierReferenceToken).Definition
                    If tokIdd IsNot Nothing AndAlso tokIdd.IsVariableNameToken Then
                        Dim vntTok As VariableNameToken = CType(tokIdd, VariableNameToken)
                        Try
                            impliedStr = CType(CType(vntTok.Type, TypeNameToken).Definition.LogicalLine, DelegateLine).Arguments.ToTargetLanguage
                            Return impliedStr
                        Catch
                        End Try
                    End If
                End If
            End If
        End If
        If prevTok IsNot Nothing AndAlso prevTok.IsLeftParenToken Then
            Dim tok As Token = prevTok.PrevLogicalToken
            'the addressOf could be an argument to a new of a delegate
            'dim x as New somedelegateType(AddressOf SomeMethod) - AddressOf SomeMethod is a DelegateNewObjectCreationExpression
            If tok IsNot Nothing AndAlso tok.IsIdentifierReferenceToken AndAlso tok.PrevLogicalToken IsNot Nothing AndAlso tok.PrevLogicalToken.IsNewToken() Then
                Dim idd As IIdentifierDefinition = CType(tok, IdentifierReferenceToken).Definition
                If idd IsNot Nothing AndAlso idd.LogicalLine IsNot Nothing AndAlso idd.LogicalLine.IsDelegateLine Then
                    impliedStr = CType(idd.LogicalLine, DelegateLine).Arguments.ToTargetLanguage
                    Return impliedStr
                End If
            End If
        End If

        'IF This addressOf is to an event that is being added to an addHandlerLine then AddressOf can be the right hand side of a Plus Equals token
        'as well as the right hand side of the commaToken.
        If LogicalLine IsNot Nothing AndAlso LogicalLine.IsAddHandlerLine AndAlso _
            prevTok.IsCommaToken AndAlso prevTok.PrevLogicalToken IsNot Nothing AndAlso prevTok.PrevLogicalToken.IsIdentifierReferenceToken Then
            'at this point prevTok is the first Token in the event identifierReference with the lowestsequence number for the reference
            'or for internal implementations could be the returnValueToken for the eventDefinition
            'if it is the returnValueToken - then the lowest sequence could be the VariableValueToken inside the set - we do not care - we just
            'need to get to the EventNameToken
            Dim idd As IIdentifierDefinition = CType(prevTok.PrevLogicalToken, IdentifierReferenceToken).Definition
            If idd IsNot Nothing Then
                If idd.IsTokenDefinition Then
                    If idd.LogicalLine IsNot Nothing AndAlso idd.LogicalLine.IsEventLine() Then
                        With CType(idd.LogicalLine, EventLine)
                            If .Arguments IsNot Nothing Then
                                ' This value is not returned here; it reaches the final Return
                                ' unchanged.
                                impliedStr = CType(.Arguments, VariableConstantDefinitionCollection).ToTargetLanguage()
                            End If
                        End With
                    End If
                Else
                    With CType(CType(idd, ExternalMemberInfo).MemberInfo, EventInfo).EventHandlerType
                        'assume first method is the invoke method holds parameters for target of event info
                        Dim paramInfo As ParameterInfo
                        ' The delegate's Invoke method carries its signature, so its parameters
                        ' become "type name" pairs separated by ", ".
                        For Each paramInfo In .GetMethod("Invoke").GetParameters
                            If impliedStr.Length > 0 Then impliedStr &= ", "
                            impliedStr &= ConvertReflectedParameterTypeToCSharp(paramInfo.ParameterType.FullName) & " " & paramInfo.Name
                        Next
                        Return impliedStr
                    End With
                End If
            End If
        End If
        Return impliedStr
    End Function

End Class
