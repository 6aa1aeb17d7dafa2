' Models one parameter of a routine being converted from Visual Basic to the target language,
' built either from the tokens of a declaration line or from a reflected ParameterInfo. The
' Optional, ByVal and ParamArray flags are fixed when it is built, and ToTargetLanguage turns
' them, with the type, name and default, into one parameter declaration. ShouldAddRef decides
' whether a ByRef argument keeps its by-reference keyword, using IsArgumentUpdated and the private
' checks on the containing routine line. DefaultValue maps the Visual Basic default into a
' target-language literal, which ToTargetLanguage appends only when ShouldOutputDefaultValue has
' been set.
Imports System.Text

''' <summary>
''' An argument is a variable/constant definition plus the Optional, ByVal and ParamArray flags and
''' its position. The name and initializer factory overrides make both argument-specific types.
''' </summary>
Public Class ArgumentDefinition
    Inherits VariableConstantDefinition

    Private m_IsOptional As Boolean
    Private m_IsByVal As Boolean
    Private m_IsParamArray As Boolean
    ''' <summary>
    ''' Position of the argument as passed to the token-based constructor.
    ''' </summary>
    Private ArgNbr As Integer

    ''' <summary>
    ''' Sometimes it isn't clear whether the default value for an argument should be output
    ''' in the target language.
    ''' This boolean will be set to True by logic if it has been determined that the default value
    ''' should be output.
    ''' </summary>
    Public ShouldOutputDefaultValue As Boolean

    ''' <summary>
    ''' Leaves every flag at the Boolean default False, so IsByVal is False and IsByRef reports True
    ''' until a caller sets the flags.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Starts from Visual Basic's defaults (ByVal, not Optional, not ParamArray) and only switches
    ''' a flag when its keyword token is found. So "Optional ByRef x As Integer = 0" ends with
    ''' IsOptional True and IsByVal False, and an explicit ByVal token changes nothing.
    ''' </summary>
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal argNbr As Integer)

        MyBase.New(line, startIndex, endIndex)
        Me.ArgNbr = argNbr

        Me.IsOptional = False
        Me.IsByVal = True
        Me.IsParamArray = False
        ' The scan includes endIndex, so both bounds must be valid indices into line.Tokens.
        For i As Integer = startIndex To endIndex
            Dim t As Token = line.Tokens(i)
            If t.IsOptionalToken Then
                Me.IsOptional = True
            ElseIf t.IsByRefToken Then
                Me.IsByVal = False
            ElseIf t.IsParamArrayToken Then
                Me.IsParamArray = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reflected parameters give IsOptional directly. IsParamArray is only ever set to True here
    ''' and otherwise keeps its default False.
    ''' </summary>
    Public Sub New(ByVal pi As System.Reflection.ParameterInfo)
        MyBase.New(pi)
        Me.IsOptional = pi.IsOptional
        ' A by-reference parameter type prints with a trailing ampersand, for example
        ' "System.Int32&", which the pattern "*&" matches.
        If (pi.ParameterType.ToString() Like "*&") Then
            Me.IsByVal = False
        Else
            Me.IsByVal = True
        End If

        ' Inherited attributes are included. ParamArrayAttribute is recognised by comparing the
        ' attribute's ToString text with its full type name.
        Dim attributes() As Object = pi.GetCustomAttributes(True)

        For Each att In attributes
            If (att.ToString() = "System.ParamArrayAttribute") Then
                Me.IsParamArray = True
            End If
        Next
    End Sub

    Public Overrides Function IsArgumentDefinition() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The initializer factory below passes Me so the argument-specific initializer can refer back
    ''' to this argument.
    ''' </summary>
    Protected Overrides NotOverridable Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        Return New ArgumentNameToken(t)
    End Function

    Protected Overrides NotOverridable Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection(tokens, startIndex, endIndex, Me)
    End Function

    Protected Overrides NotOverridable Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection()
    End Function

    Public Property IsParamArray() As Boolean
        Get
            Return Me.m_IsParamArray
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsParamArray = Value
        End Set
    End Property

    Public Property IsOptional() As Boolean
        Get
            Return Me.m_IsOptional
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsOptional = Value
        End Set
    End Property

    Public Property IsByVal() As Boolean
        Get
            Return Me.m_IsByVal
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsByVal = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True whenever the argument may be written inside its routine: assigned on a left
    ''' side, named in a ReDim, or passed where the callee's matching parameter is ByRef. With no
    ''' line, a line that is not aggregate, or an exception, it also answers True, so an uncertain
    ''' case keeps the reference.
    ''' </summary>
    Private Function IsArgumentUpdated() As Boolean
        Try
            If (Me.Line Is Nothing) Then
                Return True
            End If
            If (Not Me.Line.IsAggregateLogicalLine()) Then
                Return True
            End If
            Dim pLine As AggregateLogicalLine = CType(Me.Line, AggregateLogicalLine)

            For Each l As AssignmentLine In pLine.AllAssignmentLines().Contents
                For Each t As Token In l.LeftSideTokens.Contents
                    If (t.IsIdentifierReferenceToken()) Then
                        If (CType(t, IdentifierReferenceToken).Definition Is Me) Then
                            Return True
                        ElseIf (t.Value.ToUpper() = CType(Me.Name, IdentifierToken).Value.ToUpper()) Then
                            Return True
                        End If
                    End If
                Next
            Next


            'Now check redimension lines
            For Each l As LogicalLine In pLine.AllLogicalLines.Contents
                If l.IsReDimLine() Then
                    Dim rdLine As ReDimLine = l
                    For Each variable As ReDimVariable In rdLine.Variables.Contents
                        ' A ReDim counts as an update when the variable's resolved definition is
                        ' this argument's name token.
                        If variable.Name().Definition Is Me.Name Then
                            Return True
                        End If
                    Next
                End If
            Next

            For Each l As LogicalLine In pLine.AllLogicalLines.Contents
                For Each t As IdentifierReferenceToken In l.IdentifierReferenceTokens.Contents
                    Dim idDef As IIdentifierDefinition = t.Definition
                    If idDef IsNot Nothing AndAlso idDef.Arguments IsNot Nothing AndAlso t.CallingArguments IsNot Nothing Then
                        ' Only calls with no more calling arguments than the callee has parameters
                        ' are checked, which keeps Contents(i) in range. For example, 3 parameters
                        ' and 2 calling arguments gives i = 0 and 1.
                        If idDef.Arguments.ContentsCount >= t.CallingArguments.ContentsCount Then
                            Dim i As Integer = 0
                            For Each callingArg As CallingArgumentTokenCollection In t.CallingArguments.Contents
                                Dim argumentDef As ArgumentDefinition = CType(idDef.Arguments.Contents(i), ArgumentDefinition)
                                For Each ct As Token In callingArg.Contents
                                    ' Any token of the calling argument matching the name counts,
                                    ' so passing "x + 1" to a ByRef parameter is treated like
                                    ' passing x.
                                    If ct.Value.ToUpper() = CType(Me.Name, IdentifierToken).Value.ToUpper AndAlso argumentDef.IsByRef() Then
                                        Return True
                                    End If
                                Next
                                i += 1
                            Next
                        End If
                    End If
                Next
            Next

            Return False

        Catch ex As Exception
            HandleException(ex)
            Return True
        End Try
    End Function


    ''' <summary>
    ''' Output needs a ByRef argument and a non-empty TargetByRef keyword. With ChangeByRefToByVal
    ''' off, every ByRef argument keeps the keyword. With it on, the keyword is dropped only for an
    ''' argument on a routine line that is never updated, whose routine does not implement an
    ''' interface, handle events, sit in an interface, or be external, overridable, overriding or
    ''' MustOverride. For example, a Sub with "ByRef s As String" that never assigns, ReDims or
    ''' passes s returns False.
    ''' </summary>
    Public Function ShouldAddRef() As Boolean
        Try
            If (Me.IsByRef() AndAlso TargetByRef <> "") Then
                If (ApplicationSettings.ChangeByRefToByVal) Then
                    If (Line Is Nothing) Then
                        Return True
                    End If
                    If (Not Line.IsRoutineLineAbstract()) Then
                        Return True
                    End If
                    Dim procLine As RoutineLineAbstract = CType(Line, RoutineLineAbstract)

                    If (Not IsArgumentUpdated() AndAlso Not ImplementsInterface() AndAlso Not HandlesEvent() AndAlso Not IsExternalRoutine() AndAlso Not IsInInterface() AndAlso Not procLine.IsOverridable AndAlso Not procLine.IsOverrides AndAlso Not procLine.IsMustOverride()) Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            ' On an error the result falls back to the argument's own Visual Basic passing mode.
            Return Me.IsByRef()
        End Try
    End Function

    ''' <summary>
    ''' Builds the declaration in a fixed order: attributes, ParamArray keyword, by-reference
    ''' keyword, type, generic arguments, array suffix, a space, the name, and an optional default.
    ''' For example, "ByRef x As Integer" becomes TargetByRef, a space, the converted type, and "
    ''' x".
    ''' </summary>
    Public Overrides NotOverridable Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim arg As String
        If (Not Me.Attributes Is Nothing) Then
            arg = Me.Attributes.ToTargetLanguage("")

            ' Every written form of the Out attribute is stripped from the converted attribute
            ' text, and any remaining "@Out" loses its @. An empty result adds nothing.
            If (InStr(arg, "Out") > 0) Then
                arg = Replace(arg, "[Out]", "")
                arg = Replace(arg, "[Out()]", "")
                arg = Replace(arg, "[@Out()]", "")
                arg = Replace(arg, "@Out(), ", "")
                arg = Replace(arg, "[Out, ", "[")
                arg = Replace(arg, "[Out(), ", "[")
                arg = Replace(arg, "@Out", "Out")
            End If

            If (arg <> "") Then
                sb.Append(arg.Trim())
            End If
        End If
        If (Me.IsParamArray) Then
            sb.Append(TargetParamArrayKeyword)
            sb.Append(" ")
        End If
        If (Me.ShouldAddRef()) Then
            sb.Append(TargetByRef & " ")
        End If
        If (Not Me.Type Is Nothing) Then
            ' For projects reporting VS2010 or later, "dynamic" replaces the declared type when
            ' ShouldOutputTypeAsDynamic(True) agrees.
            If (CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso Me.ShouldOutputTypeAsDynamic(True)) Then
                sb.Append("dynamic")
            Else
                Dim argt As String = CType(Me.Type, IVBConverterObject).ToTargetLanguage()
                ' Square brackets are removed from the converted type name, so "[String]" is
                ' written as "String".
                argt = Replace(argt, "[", "")
                argt = Replace(argt, "]", "")
                sb.Append(argt)
            End If
        Else
            If (CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso Me.ShouldOutputTypeAsDynamic(True)) Then
                sb.Append("dynamic")
            Else
                ' An argument with no declared type is written with TargetObjectClass unless
                ' dynamic applies.
                sb.Append(TargetObjectClass)
            End If
        End If
        If (Not Me.GenericTypeValues Is Nothing) Then
            Dim gt As String = Me.GenericTypeValues.ToTargetLanguage()
            sb.Append(gt)
        End If

        If (Not Me.ArrayDefinition Is Nothing) Then
            Dim a As String = Me.ArrayDefinition.ToTargetLanguage()
            sb.Append(a)
        End If

        sb.Append(" ")
        sb.Append(Me.Name.ToTargetLanguage())


        ' A default is written only for VS2010-or-later projects and only after
        ' ShouldOutputDefaultValue has been set to True.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso Me.ShouldOutputDefaultValue Then
            Dim argType As String = TypeToTargetLanguage()

            Dim df As String = DefaultValue()

            ' Date types take DefaultValueForType's result whatever the declared default. A
            ' numeric type whose default came out as "null" becomes "default(T)" with T the
            ' converted type name.
            If IsDateTimeType(argType) Then
                df = DefaultValueForType(argType, Nothing, Nothing)
            ElseIf df = "null" AndAlso IsNumericType(argType) Then
                'Converting from VB 0 default value to typed C# default value
                df = "default(" & argType & ")"
            End If

            sb.Append(" = " & df)
        End If

        Return sb.ToString()
    End Function

    Private Function ImplementsInterface() As Boolean
        Try
            If (Me.Line.IsRoutineLineAbstract()) Then
                Dim p As RoutineLineAbstract = CType(Me.Line, RoutineLineAbstract)
                If (p.Implements Is Nothing) Then
                    Return False
                End If
                If (p.Implements.ContentsCount() > 0) Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try


    End Function

    Private Function IsInInterface() As Boolean
        Try
            Dim p As InterfaceLine = Me.Line.ContainingInterfaceLine
            If (p Is Nothing) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Function HandlesEvent() As Boolean


        Try
            If (Me.Line.IsSubLine()) Then
                Dim p As SubLine = CType(Me.Line, SubLine)
                If (p.HandlesClauses Is Nothing) Then
                    Return False
                End If
                If (p.HandlesClauses.ContentsCount() > 0) Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    Private Function IsExternalRoutine() As Boolean
        Try
            If (Me.Line.IsRoutineLineAbstract()) Then
                Dim r As RoutineLineAbstract = CType(Me.Line, RoutineLineAbstract)
                If (r.IsExternalRoutine) Then
                    Return True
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

    ''' <summary>
    ''' Returns "null" when there is no initializer. Three Visual Basic enum defaults written as
    ''' numbers are mapped to their member names, and enum member references are shortened. A "null"
    ''' initializer is mapped for date, integer and Guid types, and everything else goes through
    ''' ConvertConstant with the converted type.
    ''' </summary>
    Public Function DefaultValue() As String
        If (Me.Value Is Nothing) Then
            Return "null"
        ElseIf (Not Me.Type Is Nothing AndAlso Me.Type.FullName = "Microsoft.VisualBasic.TriState" AndAlso Not Me.Value Is Nothing AndAlso Me.Value.ToTargetLanguage() = "-2") Then
            Return "Microsoft.VisualBasic.TriState.UseDefault"
        ElseIf (Not Me.Type Is Nothing AndAlso Me.Type.FullName = "Microsoft.VisualBasic.FirstDayOfWeek" AndAlso Not Me.Value Is Nothing AndAlso Me.Value.ToTargetLanguage() = "1") Then
            Return "Microsoft.VisualBasic.FirstDayOfWeek.Sunday"
        ElseIf (Not Me.Type Is Nothing AndAlso Me.Type.FullName = "Microsoft.VisualBasic.FirstWeekOfYear" AndAlso Not Me.Value Is Nothing AndAlso Me.Value.ToTargetLanguage() = "1") Then
            Return "Microsoft.VisualBasic.FirstWeekOfYear.Jan1"
        End If

        ' Only a single identifier token resolving to an enum member is rewritten. With
        ' RootNamespace "MyApp" and full name "MyApp.Colors.Red", Mid starts at 5 + 2 = 7 and
        ' gives "Colors.Red".
        If (Me.Value.ContentsCount = 1 AndAlso Me.Value(0).IsIdentifierReferenceToken() AndAlso Me.Project() IsNot Nothing) Then
            Dim def As IIdentifierDefinition = CType(Me.Value(0), IdentifierReferenceToken).Definition
            If Not def Is Nothing AndAlso def.IsTokenDefinition AndAlso CType(def, Token).IsEnumMemberNameToken Then
                Dim fullEnumValue As String = def.FullName()
                Dim rootNamespace As String = Me.Project().RootNamespace
                If Not rootNamespace Is Nothing AndAlso rootNamespace <> "" AndAlso fullEnumValue.StartsWith(rootNamespace + ".") Then
                    fullEnumValue = Mid(fullEnumValue, rootNamespace.Length + 2)
                End If
                Dim constValue As String = Me.Value.ToTargetLanguage
                ' The converted value is kept when it equals the full name (brackets ignored) or
                ' already ends with "." plus it. Otherwise the full name is returned with its
                ' bracket pair rewritten by FixBrackets.
                If (Replace(Replace(constValue, "[", ""), "]", "") = Replace(Replace(fullEnumValue, "[", ""), "]", "")) Then
                    'No change
                    Return constValue
                ElseIf constValue Like "*." & fullEnumValue Then
                    Return constValue
                Else
                    fullEnumValue = FixBrackets(fullEnumValue)
                    Return fullEnumValue
                End If
            End If
        End If

        ' The type name is upper-cased before matching, so "Int32" and "SYSTEM.INT32" pick the
        ' same case. Types not listed fall through to ConvertConstant.
        If (Me.Value.ToTargetLanguage() = "null") Then
            Dim argz As String = Me.TypeToTargetLanguage().ToUpper
            Select Case argz
                Case "DATETIME", "SYSTEM.DATETIME"
                    Return "DateTime.MinValue"
                Case "INTEGER", "INT32", "SYSTEM.INT32", "UINTEGER", "SYSTEM.UINTEGER", "SYSTEM.UINT32", "UINT16", "SYSTEM.USHORT", "USHORT"
                    Return "0"
                Case "GUID", "SYSTEM.GUID"
                    Return "default(Guid)"
            End Select
        End If


        Return ConvertConstant(Me.TypeToTargetLanguage(), Value.ToTargetLanguage())

    End Function


    Private Function FixBrackets(ByVal s As String) As String
        Dim i As Integer = InStr(s, "[")
        If (i = 0) Then
            Return s
        End If
        Dim j As Integer = InStr(s, "]")
        If (j < i) Then
            Return s
        End If
        Dim arg As String = ""
        If (i > 1) Then
            arg = Left(s, i - 1)
        End If
        arg = arg & "@" & Mid(s, i + 1, j - i - 1)
        If (j < s.Length) Then
            arg = arg & Mid(s, j + 1, s.Length - j)
        End If
        Return arg
    End Function


    Public Function IsByRef() As Boolean
        Return Not Me.IsByVal
    End Function

    ''' <summary>
    ''' Produces a type name for this argument as seen from the call site in callingArg, defaulting
    ''' to "object". An external type whose reflected name contains "[]" uses that reflected full
    ''' name. Errors return whatever had been built so far.
    ''' </summary>
    Public Function TempVariableType(ByVal callingArg As CallingArgumentTokenCollection) As String
        Dim res As String = "object"
        Try
            If (Not Me.Type Is Nothing) Then
                res = TypeToTargetLanguage()
            End If
            If (Not Me.Type Is Nothing AndAlso Me.Type.IsExternalObject()) Then
                Try
                    Dim xt As ExternalType = CType(Me.Type, ExternalType)
                    If (Not xt.m_Type Is Nothing) Then
                        Dim typeName As String = xt.m_Type.FullName
                        If InStr(typeName, "[]") > 0 Then
                            res = typeName
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
            res = Replace(res, "&", "")
            ' Every "System." is removed, so "System.Int32[]" becomes "Int32[]"; "&" by-reference
            ' markers are dropped the same way.
            res = Replace(res, "System.", "")

            Dim namespc As String = ""
            If (Not callingArg Is Nothing AndAlso Not Line Is Nothing) Then
                If Me.Type Is Nothing OrElse Me.Type.Type Is Nothing OrElse Not Me.Type.Type.IsExternalObject Then
                    Dim p As AggregateLogicalLine = Line.Parent
                    Try
                        ' When the type's own definition cannot be resolved, the walk starts from
                        ' the parent of the argument's line instead.
                        p = CType(Me.Name.Type, TypeNameToken).Definition.LogicalLine.Parent
                    Catch ex As Exception
                    End Try
                    ' Walks outward, prepending each named container until reaching one the call
                    ' site already sits inside. A type declared in Outer.Inner and used from
                    ' outside gives "Outer.Inner." in front. The walk stops when a line is its own
                    ' parent.
                    Do While (Not p Is Nothing)
                        If (p.IsNamedAggregateLogicalLine() AndAlso CType(p, NamedAggregrateLogicalLine).Name IsNot Nothing) Then
                            Dim nal As NamedAggregrateLogicalLine = CType(p, NamedAggregrateLogicalLine)
                            If callingArg.LogicalLine IsNot Nothing AndAlso callingArg.LogicalLine.ParentLinesContainName(nal.Name.Value) Then
                                Exit Do
                            End If
                            If namespc <> "" Then
                                namespc = "." & namespc
                            End If
                            namespc = nal.Name.ToTargetLanguage & namespc
                        End If
                        If (p Is p.Parent) Then
                            Exit Do
                        End If
                        p = p.Parent
                    Loop
                    If namespc <> "" Then
                        res = namespc & "." & res
                    End If
                End If
            End If



            ' Reflected nested types use "+", so "Outer+Inner" becomes "Outer.Inner".
            res = Replace(res, "+", ".")


            Return res
        Catch ex As Exception
            HandleException(ex)
            Return res
        End Try
    End Function

    ''' <summary>
    ''' Decides from the converted argument name, and for some names the method's full name, whether
    ''' to emit the argument as out. For example, "result" counts inside a method whose full name
    ''' contains "TryParse". methodDef must be non-null for the "result", "value" and
    ''' "RecordsAffected" names.
    ''' </summary>
    Public Function ShouldAddOut(ByVal methodDef As IIdentifierDefinition) As Boolean
        Dim argument As String = ""
        If Me.Name IsNot Nothing Then
            argument = Me.Name.ToTargetLanguage()
        End If
        If argument Like "out*" Then
            Return True
        End If
        Select Case argument
            Case "currentCapturePosition", "currentReadPosition"
                Return True
            Case "result"
                'Certain argument result arguments are out arguments
                If InStr(methodDef.FullName, "TryParse") > 0 Then
                    Return True
                End If
            Case "value"
                If InStr(methodDef.FullName, "TryGetValue") > 0 OrElse InStr(methodDef.FullName, "TryRemove") > 0 Then
                    Return True
                End If
            Case "SqlTrackingWorkflowInstance"
                Return True
            Case "RecordsAffected"
                If InStr(methodDef.FullName, "Execute") > 0 Then
                    Return True
                End If
            Case "charactersFitted", "linesFilled"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Determines if argType is compatible with the type of this argument.
    ''' 
    ''' For example, Boolean and Boolean would be compatible, as would Int16 and Double
    ''' </summary>
    ''' <param name="argType">Type name to compare with</param>
    ''' <returns>true if compatible, false otherwise</returns>
    Public Function CompatibleWithArgType(ByVal argType As String) As Boolean
        ' Exact equality passes first. Then each same-category pair of helper checks is tried in
        ' turn, and the first category shared by both names returns True; the helpers decide which
        ' names belong to each category.
        Dim targetType As String = TypeToTargetLanguage()

        'Really, all we care about here are the applicable data types
        'Check each of these to see if both targetType and argType are of each applicable type
        If targetType = argType Then
            Return True
        ElseIf IsStringType(targetType) AndAlso IsStringType(argType) Then
            Return True
        ElseIf IsBooleanType(targetType) AndAlso IsBooleanType(argType) Then
            Return True
        ElseIf IsObjectType(targetType) AndAlso IsObjectType(argType) Then
            Return True
        ElseIf IsIntegerType(targetType) AndAlso IsIntegerType(argType) Then
            Return True
        ElseIf IsNumericType(targetType) AndAlso IsNumericType(argType) Then
            Return True
        ElseIf IsDoubleType(targetType) AndAlso IsDoubleType(argType) Then
            Return True
        ElseIf IsCharType(targetType) AndAlso IsCharType(argType) Then
            Return True 'Target is a char and function arg is some kind of char
        ElseIf IsDoubleType(targetType) AndAlso IsDoubleType(argType) Then
            Return True
        ElseIf IsByteType(targetType) AndAlso IsByteType(argType) Then
            Return True
        ElseIf IsFloatingPointType(targetType) AndAlso IsFloatingPointType(argType) Then
            Return True
        ElseIf IsSingleType(targetType) AndAlso IsSingleType(argType) Then
            Return True
        ElseIf IsDecimalType(targetType) AndAlso IsDecimalType(argType) Then
            Return True
        ElseIf IsDateType(targetType) AndAlso IsDateType(argType) Then
            Return True
        End If

        Return False
    End Function
End Class
