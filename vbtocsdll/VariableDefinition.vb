' Models one declared variable from a parsed declaration and renders it as a target-language
' declaration, reusing the shared variable/constant base through factory overrides for the name
' token and initializer collection. ToTargetLanguage drives the output: it writes attributes, type
' and name, asks InitialValueToTargetLanguage for the initializer text, and when there is none and
' ShouldCreateDefaultValue agrees, calls CreateDefaultValue to install a literal Value and goes
' round once more to emit it. HasNonStaticInitializer, InitialValueSetFromLocalVars and
' IsUsedBeforeInitialization pick among those branches by inspecting the identifier references in
' Value, Arguments, GenericTypeValues and ArrayDefinition. RenameForStatic gives Static locals a
' routine-prefixed name registered in the enclosing class or module, while SetInferredType fills
' Type from the initializer.
Imports System.Text

Public Class VariableDefinition

    Inherits VariableConstantDefinition

    ''' <summary>
    ''' Set by the constructor when any token in the declaration's range is a WithEvents keyword.
    ''' </summary>
    Public [WithEvents] As Boolean
    ''' <summary>
    ''' Guards RenameForStatic so the rename runs at most once; OriginalName holds the name as it
    ''' was before that rename.
    ''' </summary>
    Public IsRenamedForStatic As Boolean
    Public OriginalName As String
    ''' <summary>
    ''' In this class it is only read, by ToTargetLanguage, where True turns off the companion
    ''' "_Initialized" flag output for static locals.
    ''' </summary>
    Public OutputAsStaticVarCommentsOrInitialization As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
        Dim i As Integer
        Dim t As Token

        ' The range is inclusive at both ends; a WithEvents keyword is taken out of the identifier
        ' reference tokens so later passes do not see it as a reference.
        For i = startIndex To endIndex
            t = line.Tokens.Contents(i)
            If t.IsWithEventsToken() Then
                [WithEvents] = True
                t.RemoveFromIdentifierReferenceTokens()
            End If
        Next
    End Sub
    Public Overrides Function IsVariableDefinition() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' These overrides make the base class build a VariableNameToken and a
    ''' VariableInitializerTokenCollection bound to this definition, instead of the constant
    ''' variants.
    ''' </summary>
    Protected Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        CreateNameToken = New VariableNameToken(t)
    End Function
    Protected Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection

        Return New VariableInitializerTokenCollection(tokens, startIndex, endIndex, Me)


    End Function

    Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New VariableInitializerTokenCollection(Me)
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As StringBuilder
        Dim targetName As String
        Dim initializer As String
        Dim tries As Integer
        Dim str As String

        sb = New StringBuilder()

        If Not IsNothing(Attributes) Then
            sb.Append(Attributes.ToTargetLanguage())

        End If

        sb.Append(TypeToTargetLanguage())
        sb.Append(" ")

        ' The comparison ignores case, so a variable spelled "now" or "Now" keeps its raw spelling
        ' rather than going through the name translation.
        If Me.Name.Value.ToUpper = "NOW" Then
            targetName = Me.Name.Value
        Else
            targetName = Me.Name.ToTargetLanguage()
        End If
        sb.Append(targetName)

        tries = 0

        ' The loop body runs at most twice: only the first pass (tries = 1) may call
        ' CreateDefaultValue and fall through to Loop, and the second pass re-reads the
        ' initializer from the new Value and leaves by one of the Exit Do paths.
        Do
            tries = tries + 1
            initializer = InitialValueToTargetLanguage().Trim()
            ' The text begins with its own semicolon and the method returns at once, so the "()()"
            ' cleanup and the semicolon logic below are skipped for this case.
            If IsClassDeclaration() AndAlso ApplicationSettings.PutNonStaticInitializersIntoConstructors AndAlso _
                    HasNonStaticInitializer() Then
                initializer = "; // LorneRex Note: Initial value cannot be assigned here since it is non-static.  Assignment has been moved to the class constructors."
                sb.Append(initializer)
                Return sb.ToString()
            End If


            ' A static local whose initializer reads an argument, loop variable or other local is
            ' declared without an initializer, followed by a flag declaration using the same
            ' modifiers; for targetName count the flag is count_Initialized, and the closing
            ' semicolon is added further down.
            If Not OutputAsStaticVarCommentsOrInitialization AndAlso Not Line Is Nothing AndAlso Not Line.Modifiers Is Nothing AndAlso Line.Modifiers.IsStatic AndAlso InitialValueSetFromLocalVars() Then

                ' We only want to "init" it if it's initialized from a local var
                ' (not from a static.)
                sb.Append(";")
                sb.Append(vbCrLf)
                sb.Append(Line.Modifiers.ToTargetLanguage() + " bool " + targetName + "_Initialized = false")
                Exit Do
            End If

            ' Applies only when TupleDefinitions is set and CurrentProject.IsVS2017OrGreater
            ' holds; the declaration then ends with no initializer at all.
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2017OrGreater() AndAlso _
                    Not TupleDefinitions Is Nothing AndAlso _
                    initializer = "null" Then
                ' don't generate null as an initializer when VS.NET 2017

                Exit Do
            End If


            ' Locals and Shared fields take their initializer here; instance fields with an
            ' initializer fall through and are handled in the final Else branch.
            If Not IsClassDeclaration() OrElse IsShared() Then

                If initializer.Length > 0 Then
                    sb.Append(" = ")
                    sb.Append(initializer)
                    Exit Do
                End If
            End If


            ' A struct-typed variable with no initializer, outside any structure, is given an
            ' explicit constructor call, e.g. " = new T()" where T is TypeToTargetLanguage().
            If initializer = "" AndAlso Not Type Is Nothing AndAlso Type.IsStruct _
                    AndAlso (Line Is Nothing OrElse Line.ContainingStructureLine() Is Nothing) Then
                sb.Append(" = new " + TypeToTargetLanguage() + "()")
                Exit Do
            End If

            ' On the first pass CreateDefaultValue sets Value, and the loop repeats so
            ' InitialValueToTargetLanguage can pick it up; otherwise any initializer is appended
            ' and the loop ends.
            If initializer = "" AndAlso ShouldCreateDefaultValue() AndAlso tries = 1 Then
                CreateDefaultValue()
            Else


                If initializer <> "" Then
                    sb.Append(" = ")
                    sb.Append(initializer)
                End If

                Exit Do
            End If
        Loop


        str = sb.ToString()
        ' When the text ends in "()()", the first "()" followed by a space is removed and the last
        ' two characters dropped: "T() x = new T()()" has p = 2 and becomes "T x = new T()"; with
        ' no "() " only the trailing "()" is cut.
        If Microsoft.VisualBasic.Right("    " & str, 4) = "()()" Then
            Dim p As Integer
            p = InStr(str, "() ")
            If p > 0 Then
                str = Left(str, p - 1) & Mid(str, p + 2, str.Length - p - 3)
            Else
                str = Left(str, str.Length - 2)
            End If
        End If

        'check for xml. don't add the semicolon
        If Me.Value IsNot Nothing AndAlso Me.Value.ContentsCount = 1 AndAlso Me.Value(0).IsXMLToken() Then
            Return str

        Else
            ' Under CurrentProject.IsVS2008OrGreater, a trailing "+" or a following XML line means
            ' the statement goes on, so no semicolon is written.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                If Microsoft.VisualBasic.Right(str, 1) = "+" OrElse (Me.Line IsNot Nothing AndAlso Me.Line.NextLogicalLine IsNot Nothing AndAlso Me.Line.NextLogicalLine.IsXMLLine) Then
                    Return str
                End If
            End If

            str += ";"
            Return str

        End If
    End Function
    ''' <summary>
    ''' Returns True as soon as any reference in the initialization resolves to an argument, a loop
    ''' variable, a property-set value, a With variable, a LINQ range or alias, or a variable
    ''' declared inside a routine; ToTargetLanguage uses this to choose the static-local flag form.
    ''' </summary>
    Public Function InitialValueSetFromLocalVars() As Boolean

        Dim id As IdentifierReferenceToken
        Dim rt As ResolutionType
        Dim def As IIdentifierDefinition


        For Each id In IdentifierRefernceTokensInInitialization()
            rt = id.LastTerm().ResolutionType
            def = id.Definition
            If Not def Is Nothing AndAlso def.IsArgumentNameToken Then
                Return True
            End If
            Select Case rt

                Case ResolutionType.FOREACH_VARIABLE, ResolutionType.FOREACH_COLLECTION_ITEM_TYPE, ResolutionType.FOR_VARIABLE_IMPLIED_TYPE
                    Return True
                Case ResolutionType.ARGUMENT
                    Return True
                Case ResolutionType.PROPERTY_SET_VALUE, ResolutionType.WITH_VARIABLE, ResolutionType.LINQ_FROM_ALIAS, ResolutionType.LINQ_RANGE_VARIABLE, ResolutionType.LINQ_RANGE_VARIABLE_RESOLUTION
                    Return True
                Case ResolutionType.CONTAINING_IDENTIFIER
                    ' For CONTAINING_IDENTIFIER, only a variable whose declaring line lies within
                    ' a routine counts as local; class-level variables fall through and the scan
                    ' goes on.
                    If Not def Is Nothing AndAlso def.IsVariableNameToken AndAlso DirectCast(def, VariableNameToken).LogicalLine().ContainingRoutineLine() IsNot Nothing Then
                        Return True
                    End If
            End Select
        Next
        Return False
    End Function
    ''' <summary>
    ''' The checks run in order: tuples, arrays, For Each variables, variables declared outside any
    ''' routine, and locals of InitializeComponent all get False before the settings are consulted;
    ''' a definition with no Line skips the outside-routine check.
    ''' </summary>
    Private Function ShouldCreateDefaultValue() As Boolean
        Dim typeString As String
        Dim containingRoutine As RoutineLineAbstract


        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2017OrGreater() AndAlso Not TupleDefinitions Is Nothing Then
            'don't generate an initializer for a tuple
            Return False
        End If

        If Not Me.Type Is Nothing Then typeString = Me.Type.ToTargetLanguage()
        If Not ArrayDefinition Is Nothing Then
            Return False
        ElseIf Not Line Is Nothing AndAlso Line.IsForEachLine() Then
            Return False 'initialized by the loop
        End If


        If Not Line Is Nothing Then
            containingRoutine = Line.ContainingRoutineLine()
        End If
        If Not Line Is Nothing AndAlso containingRoutine Is Nothing Then
            'global var
            Return False
        End If

        If Not containingRoutine Is Nothing AndAlso _
                 Not containingRoutine.Name Is Nothing AndAlso containingRoutine.Name.ToTargetLanguage = "InitializeComponent" Then
            'don't initialize a local var in InitializeComponent
            Return False
        End If
        ' AlwaysInitializeVariables wins outright; otherwise use-before-initialization detection,
        ' then the IsMllVBFile result of the declaring file, decide.
        If ApplicationSettings.AlwaysInitializeVariables Then
            Return True

        ElseIf ApplicationSettings.DetectUnitializedVariables AndAlso Me.IsUsedBeforeInitialization() Then
            Return True

        ElseIf Not Line Is Nothing AndAlso Not Line.File Is Nothing AndAlso _
                     Line.File.IsMllVBFile() Then
            Return True

        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Scans every reference to the name and returns True at the first one for which the term's
    ''' IsUsedBeforeInitialized reports a read before assignment; any exception is reported and
    ''' treated as False.
    ''' </summary>
    Private Function IsUsedBeforeInitialization() As Boolean
        Dim t As Term
        Try
            For Each t In Name.References.Contents

                Dim argNbr As Integer
                Dim callTok As IdentifierReferenceToken = Nothing

                If t.Token.IsArgumentInCallingRoutine(argNbr, callTok) Then
                    'don't flag as used before initialized if the var is passed to tryparse.  by definition tryparse initializes the variable.  no need to init to null first
                    If Not callTok Is Nothing Then
                        ' argNbr is 1-based, hence Arguments(argNbr - 1): for Integer.TryParse(s,
                        ' n), n is argument 2, the second parameter is ByRef, and the last dotted
                        ' segment "TryParse" matches without regard to case, so that reference is
                        ' skipped.
                        If argNbr > 0 AndAlso Not callTok.Definition Is Nothing AndAlso callTok.Definition.Arguments.ContentsCount >= argNbr AndAlso DirectCast(callTok.Definition.Arguments(argNbr - 1), ArgumentDefinition).IsByRef Then

                            Dim parts() As String = callTok.Value.Split(CChar("."))
                            If parts(UBound(parts)).ToUpper() = "TRYPARSE" Then

                                Continue For
                            End If
                        End If
                    End If
                End If
                If t.IsUsedBeforeInitialized(Me) Then
                    Return True
                End If
            Next
            Return False
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Any failure, including a Line that is not a VariableDeclarationLine, is reported and yields
    ''' False.
    ''' </summary>
    Public Function IsShared() As Boolean
        Try
            Return DirectCast(Line, VariableDeclarationLine).Modifiers.IsShared
        Catch e As Exception
            HandleException(Project, e)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the initializer text: a "new Type&lt;generics&gt;(args)" call for As New
    ''' declarations, then the converted Value, or an array allocation when there is no Value; an
    ''' enum default may replace all of it, and any exception gives "".
    ''' </summary>
    Public Function InitialValueToTargetLanguage() As String
        Dim sb As StringBuilder
        Dim definition As IIdentifierDefinition
        Dim tn As String
        Try
            sb = New StringBuilder()
            If HasNewBeforeType Then
                sb.Append("new ")
                sb.Append(Type.ToTargetLanguage())
                ' Generic type arguments are left out only when the project reports IsVS2003.
                If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2003 Then
                    If Not GenericTypeValues Is Nothing Then
                        sb.Append(GenericTypeValues.ToTargetLanguage)
                    End If
                End If
                sb.Append("(")
                If Not Type Is Nothing AndAlso Type.IsTypeNameToken() Then
                    definition = CType(Type, TypeNameToken).Definition
                    sb.Append(CallingArgumentsToTargetLanguage(Arguments, definition, Line))
                Else
                    sb.Append(Arguments.ToTargetLanguage())
                End If

                sb.Append(")")
            End If
            tn = ""
            ' With no Value, a known enum default is returned alone, replacing whatever sb already
            ' holds.
            If Value Is Nothing OrElse Value.ContentsCount() = 0 Then

                If DefaultEnumValue(tn) Then
                    Return tn
                End If

            End If
            If Not Value Is Nothing Then
                Dim initial As String = Value.ToTargetLanguage()
                Dim tupled As Boolean = False
                ' A tuple literal keeps its outer parentheses because they are part of the tuple
                ' syntax; all other initializers have them stripped.
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2017OrGreater AndAlso _
                        Not Value.FirstLogicalToken Is Nothing AndAlso Value.FirstLogicalToken.IsLeftParenToken AndAlso _
                        DirectCast(Value.FirstLogicalToken, LeftParenToken).IsTuple Then
                    tupled = True
                End If
                If Not tupled Then
                    initial = RemoveOutsideParenthesis(initial)
                End If

                If initial.Length > 0 Then
                    If Not HasNewBeforeType Then
                        ' A brace initializer without As New gets an array creation prefix, so
                        ' "{1, 2}" becomes "new " plus the type, any array sizes, a space, then
                        ' "{1, 2}".
                        If Left(initial, 1) = "{" Then
                            Dim arraySizes As String = ""
                            If Not ArrayDefinition Is Nothing Then
                                arraySizes = ArrayDefinition.ToTargetLanguage
                            End If
                            sb.Append("new " & Type.ToTargetLanguage & arraySizes & " ")
                        End If
                    Else
                        sb.Append(" ")
                    End If

                    If ArrayDefinition Is Nothing And (Value.FirstLogicalToken Is Nothing OrElse Not Value.FirstLogicalToken.IsArrayStartToken) Then
                        initial = ConvertToTypeDontForce(initial, TypeToTargetLanguage(), Value.TypeToTargetType(), Value.Type(), Type)
                    End If
                    ' A "null" initializer for a type whose name matches a generic parameter of
                    ' the containing class (compared without case) becomes default(T), using the
                    ' parameter's own spelling, so a field of type T in a class Box(Of T) gets
                    ' "default(T)".
                    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso Line IsNot Nothing _
                            AndAlso initial = "null" AndAlso Not Type Is Nothing AndAlso Type.IsTypeNameToken Then

                        Dim tname As String = CType(Type, TypeNameToken).Name(0, -1).ToUpper

                        Dim cline As ClassLine = Line.ContainingClassLine()
                        If Not cline Is Nothing AndAlso Not cline.GenericTypeDefinitions Is Nothing Then
                            Dim gtd As GenericTypeDefinition
                            For Each gtd In cline.GenericTypeDefinitions.Contents

                                If gtd.GenericTypeName.Name(0, -1).ToUpper = tname Then
                                    initial = "default(" & gtd.GenericTypeName.Name(0, -1) & ")"
                                    Exit For
                                End If
                            Next

                        End If
                    End If
                    sb.Append(initial)
                End If
            ElseIf Not IsNothing(ArrayDefinition) AndAlso Not IsNothing(Type) AndAlso Not Line Is Nothing AndAlso Not Line.IsForEachLine() AndAlso ArrayDefinition.ShouldGenerateInitialValue Then
                sb.Append("new ")
                sb.Append(Type.ToTargetLanguage())
                If Not GenericTypeValues Is Nothing Then
                    sb.Append(GenericTypeValues.ToTargetLanguage)
                End If
                sb.Append(ArrayDefinition.InitialValueArrayDefinition())

            End If

            ' Handle "short" literals: held in an object they can't be initialized without a cast.
            If TypeToTargetLanguage() = "object" AndAlso Not Value Is Nothing AndAlso _
                    Value.IsShortLiteral Then

                Return CastTo(sb.ToString(), "short")
            End If

            Return sb.ToString()
        Catch e As Exception
            HandleException(e)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Collects identifier reference tokens from Value, each argument collection, GenericTypeValues
    ''' and ArrayDefinition, in that order; returns an empty list when none exist.
    ''' </summary>
    Public Function IdentifierRefernceTokensInInitialization() As ArrayList
        Dim list As ArrayList
        Dim t As Token
        Dim p As CallingArgumentTokenCollection
        list = New ArrayList

        If Not Value Is Nothing Then
            For Each t In Value.Contents
                If t.IsIdentifierReferenceToken() Then
                    list.Add(t)
                End If
            Next
        End If

        If Not Arguments Is Nothing Then
            For Each p In Arguments.Contents
                For Each t In p.Contents
                    If t.IsIdentifierReferenceToken() Then
                        list.Add(t)
                    End If
                Next
            Next
        End If

        If Not GenericTypeValues Is Nothing Then
            For Each t In GenericTypeValues.Contents
                If t.IsIdentifierReferenceToken() Then
                    list.Add(t)
                End If
            Next
        End If

        If Not ArrayDefinition Is Nothing Then
            For Each t In ArrayDefinition.Contents
                If t.IsIdentifierReferenceToken() Then
                    list.Add(t)
                End If
            Next
        End If
        Return list
    End Function
    ''' <summary>
    ''' Sets defaultEnumString only when returning True; any failure in the reflection lookup is
    ''' swallowed so the Keys check can still run, and an outer failure yields False.
    ''' </summary>
    Private Function DefaultEnumValue(ByRef defaultEnumString As String) As Boolean

        Dim member As System.Reflection.MemberInfo
        Try
            Try
                ' is type set as string.enum.member, where string.enum is a nested type that
                ' is being used as an enumeration?
                If Not Type Is Nothing AndAlso Not Type.Type Is Nothing AndAlso Not Type.Type.Type Is Nothing AndAlso _
                        Me.Type.ToTargetLanguage Like Type.Type.Type.FullName & ".*" Then
                    Dim memberName As String
                    ' The member name is what follows the outer type's full name and a dot: for
                    ' target text "Outer.Inner" (11 characters) and FullName "Outer" (5), Right
                    ' takes 11 - 5 - 1 = 5 characters, giving "Inner".
                    memberName = Right(Me.Type.ToTargetLanguage, Me.Type.ToTargetLanguage.Length - Type.Type.Type.FullName.Length - 1)
                    member = CType(Type.Type, ExternalType).m_Type.GetMember(memberName)(0)

                    If member.MemberType = Reflection.MemberTypes.NestedType AndAlso CType(member, System.Type).IsEnum Then
                        Dim firstEnumMember As Reflection.FieldInfo
                        firstEnumMember = CType(GetMembers(CType(CType(Type.Type, ExternalType).m_Type.GetMember(memberName)(0), System.Type), Reflection.BindingFlags.Default)(1), Reflection.FieldInfo)

                        defaultEnumString = Type.Type.Type.FullName & "." & memberName & "." & firstEnumMember.Name
                        Return True
                    End If
                End If
            Catch e As Exception

            End Try


            If Not Type Is Nothing AndAlso Not Type.Type Is Nothing AndAlso Not Type.Type.Type Is Nothing Then
                Dim typeNameString As String
                typeNameString = Type.Type.Type.FullName
                ' A variable typed System.Windows.Forms.Keys defaults to Keys.A.
                If typeNameString = "System.Windows.Forms.Keys" Then

                    ' Make "A" the default for Keys.
                    defaultEnumString = "System.Windows.Forms.Keys.A"

                    Return True
                End If
            End If
            Return False
        Catch e As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Acts only when no initializer text exists yet, replacing Value with a fresh collection whose
    ''' LiteralValue is "null" for arrays or untyped variables, "new T()" for struct definitions,
    ''' and DefaultValueForType otherwise.
    ''' </summary>
    Public Sub CreateDefaultValue()
        Dim defaultValue As String
        If InitialValueToTargetLanguage() = "" Then
            Value = New VariableInitializerTokenCollection(Me)
            If Not ArrayDefinition Is Nothing OrElse Type Is Nothing Then
                Value.LiteralValue = "null"
                Exit Sub
            ElseIf Not Type Is Nothing AndAlso Type.IsTypeNameToken Then
                Dim d As IIdentifierDefinition
                d = DirectCast(Type, TypeNameToken).Definition
                If Not d Is Nothing AndAlso d.IsStruct Then
                    Dim objectType As String
                    objectType = TypeToTargetLanguage()
                    Value.LiteralValue = "new " & objectType & "()"
                    Exit Sub

                End If
            End If
            defaultValue = DefaultValueForType(TypeToTargetLanguage(), Nothing, Type)

            Value.LiteralValue = defaultValue
        End If
    End Sub
    ''' <summary>
    ''' The flag is set before the operator check, so statics in operator routines are marked as
    ''' renamed but keep their name; elsewhere the name and every reference with non-empty term text
    ''' take the new name.
    ''' </summary>
    Public Sub RenameForStatic()
        If IsRenamedForStatic Then
            Exit Sub
        End If

        IsRenamedForStatic = True


        If Me.Line.ContainingRoutineLine.IsOperatorLine() Then
            Exit Sub
        End If
        OriginalName = Me.Name.Value

        Dim staticName As String

        staticName = MakeStaticVariableName()
        Me.Name.Value = staticName

        ' Only references that already carry a non-empty term text are pointed to the new name.
        For Each t As Term In Me.Name.References.Contents
            If t.Term.Length > 0 Then
                t.Term = staticName
            End If
        Next
    End Sub
    ''' <summary>
    ''' Prefixes the routine name, using the class name for constructors and "Destructor" for
    ''' destructors, and adds a number from 2 upward when taken: Static count in Sub Tick gives
    ''' Tick_count, then Tick_count2, Tick_count3; the chosen name is registered so later calls see
    ''' it.
    ''' </summary>
    Private Function MakeStaticVariableName() As String

        ' Creates a unique name for the static variable, made of the
        ' routine name and the variable name, numbered if it is already taken.

        Dim containingRoutine As RoutineLineAbstract
        Dim routineName As String
        containingRoutine = Line.ContainingRoutineLine()
        routineName = containingRoutine.Name.ToTargetLanguage
        If containingRoutine.IsConstructorLine Then
            routineName = containingRoutine.ContainingClassLine.Name.ToTargetLanguage
        ElseIf containingRoutine.IsDestructorLine Then
            routineName = "Destructor"
        End If


        Dim staticVariableName As String
        staticVariableName = routineName & "_" & Name.ToTargetLanguage

        ' The names must be unique in the containing class or module.
        Dim containingAggregrateLine As LogicalLine


        containingAggregrateLine = containingRoutine.Parent

        While Not containingAggregrateLine Is Nothing AndAlso Not containingAggregrateLine.IsClassLine AndAlso Not containingAggregrateLine.IsModuleLine
            containingAggregrateLine = containingAggregrateLine.Parent
        End While
        ' With no enclosing class or module the plain name is returned and not registered.
        If containingAggregrateLine Is Nothing Then
            ShouldntGetHere()
            Return staticVariableName
        End If


        Dim ht As Hashtable
        ht = DirectCast(containingAggregrateLine, NamedAggregrateLogicalLine).StaticVariables
        Dim appendix As String = ""
        Dim newName As String = staticVariableName
        While ht.Contains(newName)
            If appendix = "" Then
                appendix = "2"
            Else
                appendix = CStr(CInt(appendix) + 1)
            End If

            newName = staticVariableName & appendix

        End While

        ht.Add(newName, "")
        Return newName
    End Function

    ''' <summary>
    ''' ReadOnly declarations are never treated as non-static, and a Me token in the arguments
    ''' returns True at once; other unresolved references count as non-static unless they start with
    ''' Global or follow New.
    ''' </summary>
    Public Function HasNonStaticInitializer() As Boolean

        ' Goes through all of the identifiers referenced
        ' in the initializer, and args, and returns TRUE
        ' if:
        '       (references a property in this class).
        '       Or (references a variable in the class
        '               that is non-shared.)
        Dim tokens As ArrayList
        Dim cat As CallingArgumentTokenCollection
        Dim t As Token
        If Line.Modifiers.IsReadOnly() Then
            'readonly variable
            Return False
        End If
        tokens = New ArrayList
        If Not Value Is Nothing Then
            tokens = Value.IdentifierReferenceTokens()
        End If
        For Each cat In Me.Arguments.Contents
            For Each t In cat.Contents
                If t.IsIdentifierReferenceToken() Then
                    tokens.Add(t)
                ElseIf t.IsMeToken() Then
                    Return True
                End If
            Next
        Next

        If Not Me.ArrayDefinition Is Nothing Then
            For Each t In Me.ArrayDefinition.Contents
                If t.IsIdentifierReferenceToken() Then
                    tokens.Add(t)
                End If
            Next

        End If
        If tokens.Count = 0 Then
            Return False
        End If
        Dim idt As IIdentifierDefinition
        For Each t In tokens
            If t.IsIdentifierReferenceToken() Then

                idt = CType(t, IdentifierReferenceToken).Definition
                If Not idt Is Nothing Then
                    If idt.IsProperty Then
                        Return True
                    ElseIf idt Is Name Then
                        Return True
                    ElseIf idt.IsMethod() AndAlso Not idt.FullName Like "*.New" AndAlso Not idt.FullName = "System.Array.Empty" Then
                        Return True
                    ElseIf idt.IsVariableNameToken Then
                        Dim vnt As VariableNameToken
                        Dim vcd As VariableConstantDefinition
                        Dim declLine As LogicalLine

                        vnt = CType(idt, VariableNameToken)
                        vcd = vnt.Definition
                        ' A variable with no definition is skipped; one with no initializer, or
                        ' whose initializer is a single identifier reference, counts as
                        ' non-static, as does one declared on a non-Shared declaration line.
                        If vcd Is Nothing Then
                            Continue For
                        End If
                        If vcd.Value Is Nothing Then
                            Return True
                        End If
                        If vcd.Value.ContentsCount = 1 AndAlso vcd.Value.Token(0).IsIdentifierReferenceToken Then
                            Return True
                        End If
                        declLine = vnt.LogicalLine
                        If Not declLine Is Nothing AndAlso declLine.IsVariableDeclarationLine Then
                            If Not declLine.Modifiers Is Nothing AndAlso Not declLine.Modifiers.IsShared Then
                                Return True
                            End If
                        End If
                    End If
                ElseIf Not t.Value Like "Global*" Then
                    If t.PrevLogicalToken Is Nothing OrElse Not t.PrevLogicalToken.IsNewToken() Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False

    End Function


    ''' <summary>
    ''' True when every reference with a line lies on fe or on a line whose ContainingLines include
    ''' fe; a missing name or reference list, or any exception, gives False.
    ''' </summary>
    Public Function RefersOnlyToForeachLoop(ByVal fe As ForEachLine) As Boolean
        Dim t As Term
        Dim lines() As LogicalLine
        Dim l As LogicalLine
        Try
            If Not Name Is Nothing AndAlso Not Name.References Is Nothing Then
                For Each t In Name.References.Contents
                    If Not t.LogicalLine Is Nothing AndAlso Not t.LogicalLine Is fe Then
                        lines = t.LogicalLine.ContainingLines
                        For Each l In lines
                            If l Is fe Then
                                GoTo NEXTTERM
                            End If
                        Next
                        Return False
                    End If
NEXTTERM:
                Next
                Return True
            Else

                Return False
            End If
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

	''' <summary>
	''' Derives Type from the initializer's type: a variable gives its own type, an enum member
	''' gives its enum's name, and an array gets a type token built from Value.ArrayInferredType().
	''' </summary>
	Public Sub SetInferredType()

		Dim rt As IIdentifierDefinition
		Dim containingEnum As EnumLine

		Try
			If Me.Value Is Nothing Then
				Exit Sub
			End If
			rt = Me.Value.Type
			If rt Is Nothing Then
				Exit Sub
			End If

			If rt.IsVariableNameToken Then
				' ex. Another variable with a type
				rt = DirectCast(rt, VariableNameToken).Type
			End If
			If rt.IsTokenDefinition AndAlso CType(rt, Token).IsEnumMemberNameToken Then
				' ex: From a enum member
				containingEnum = CType(rt, Token).LogicalLine().ContainingEnumLine()
				If Not containingEnum Is Nothing Then
					rt = containingEnum.Name
				End If
			End If

			If Not Me.ArrayDefinition Is Nothing AndAlso Not Me.Name Is Nothing Then
				rt = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, Me.Value.ArrayInferredType(), Me.Name.IsInAttribute, Me.Name.PhysicalLinePos)
			End If

			If Not Line Is Nothing AndAlso Not Line.File Is Nothing AndAlso Me.Line.File.OptionInfer = False AndAlso Not Me.Name Is Nothing Then
				' Without Option Infer, only enum, integer, string, double and point types are kept.
				If Me.Type Is Nothing OrElse (Not Me.Type.IsEnum AndAlso Not IsIntegerType(Me.Type.ToTargetLanguage) AndAlso Not IsStringType(Me.Type.ToTargetLanguage) AndAlso Not IsDoubleType(Me.Type.ToTargetLanguage) AndAlso Me.Type.ToTargetLanguage <> "System.Windows.Point") Then
                    Me.Type = New TypeNameToken(Me.Name.LogicalLineTokenCollection, Me.Name.LogicalLineIndex, "object", Me.Name.IsInAttribute, Me.Name.PhysicalLinePos)
                    Exit Sub
                End If
            End If

            Me.Type = rt

        Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	Public Function TypeToTargetType() As String
		TypeToTargetType = Me.Type.ToTargetLanguage()
	End Function



End Class
