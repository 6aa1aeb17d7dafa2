''' <summary>
''' Represents a parsed VB Property declaration line and turns it into C# text in one of several
''' shapes. ToTargetLanguage first adjusts Modifiers, then emits an auto-property, a private backing
''' field with a full get/set property when there is a default value, or a plain header from
''' ToTargetLanguageForName that ends with "{" so accessor lines can follow.
''' ShouldConvertToTargetLanguage is False only for parameterized properties that are neither
''' Default nor interface members, and PropertySetLine then writes a set_ method instead of a set
''' accessor. Scans over Name.References decide setter visibility, initializer eligibility and
''' getter renaming.
''' </summary>
Public Class PropertyLine
    Inherits RoutineLineAbstract

    ''' <summary>
    ''' True when the declaration uses As New; HasDefaultValue treats this like an explicit
    ''' initializer, and InitialValueToTargetLanguage rebuilds the new expression from the line's
    ''' own tokens.
    ''' </summary>
    Public HasNewBeforeType As Boolean
    ''' <summary>
    ''' The initializer written after "=", or Nothing; HasNonStaticInitializer inspects its
    ''' identifier references to decide whether it can stay a C# initializer.
    ''' </summary>
    Public DefaultValue As VariableConstantInitializerTokenCollection

    Sub New()
        ' Every instance, from either constructor, is added to PropertyLines.
        PropertyLines.Add(Me)
    End Sub

    Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        PropertyLines.Add(Me)
    End Sub

    ''' <summary>
    ''' PropertyToken is the keyword type that identifies this kind of line.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentifyingTokenType As System.Type
        Get
            Return GetType(PropertyToken)
        End Get
    End Property

    ''' <summary>
    ''' The name becomes a PropertyNameToken, whose IsMethodNameToken is True only when this line
    ''' has parameters.
    ''' </summary>
    Protected Overrides Function CreateNameToken(t As Token) As AggregateNameToken
        Return New PropertyNameToken(t)
    End Function

    Public Overrides Function IsPropertyLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True for either form of default, an As New clause or an "=" initializer; a property with
    ''' neither returns False.
    ''' </summary>
    Public Function HasDefaultValue() As Boolean

        If HasNewBeforeType OrElse DefaultValue IsNot Nothing Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Matches any line with at least one logical token that holds a Property keyword anywhere, so
    ''' modifiers and attributes before it do not matter.
    ''' </summary>
    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get

            If u.LogicalTokenCount < 1 Then
                Return False
            End If

            If u.Tokens.AnyTokenIs(GetType(PropertyToken)) Then
                Return True
            End If

            Return False

        End Get
    End Property

    ''' <summary>
    ''' Returns False; ToTargetLanguageForName writes its own "{" when one is needed, and the
    ''' auto-property and backing-field forms are complete without one.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' False only for a property that has parameters, is not Default by IsDefault's test and is not
    ''' an interface member. For example, ReadOnly Property Name As String is True through the
    ''' zero-parameter case.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
        Get

            If IsDefault() Then
                Return True
            End If

            If Arguments.ContentsCount = 0 Then
                Return True
            End If

            If IsInterfaceMemberLine Then
                Return True
            End If

            Return False

        End Get
    End Property

    ''' <summary>
    ''' Besides an explicit Default modifier, a property that implements something and is named Item
    ''' in any letter case counts as default, so ToTargetLanguageForName writes it as an indexer.
    ''' </summary>
    Function IsDefault() As Boolean

        If Modifiers.IsDefault Then
            ' property has Default modifier
            Return True
        End If

        If [Implements].ContentsCount > 0 AndAlso _
            Name.Value.ToUpper = "ITEM" Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Writes accessor bodies that forward to this.Name: a get returning it unless WriteOnly and a
    ''' set assigning value unless ReadOnly. It ends with a closing brace and a blank line but
    ''' writes no opening brace, so the block must already be open.
    ''' </summary>
    Public Overrides Sub AddInterfaceStubBody(s As System.Text.StringBuilder, originalName As String)

        If Modifiers.IsWriteOnly = False Then
            s.Append("get")
            s.Append(vbCrLf)
            s.Append("{")
            s.Append(vbCrLf)
            s.Append("return this.")
            s.Append(Name.ToTargetLanguage(""))
            s.Append(";")
            s.Append(vbCrLf)
            s.Append("}")
            s.Append(vbCrLf)
        End If

        If Modifiers.IsReadOnly = False Then
            s.Append("set")
            s.Append(vbCrLf)
            s.Append("{")
            s.Append(vbCrLf)
            s.Append("this.")
            s.Append(Name.ToTargetLanguage(""))
            s.Append(" = value;")
            s.Append(vbCrLf)
            s.Append("}")
            s.Append(vbCrLf)
        End If

        s.Append("}")
        s.Append(vbCrLf)
        s.Append(vbCrLf)

    End Sub

    ''' <summary>
    ''' Modifier changes happen first and mutate Modifiers, so they reach every later output form.
    ''' isPublic is taken before any forcing so the check further down can restore public visibility
    ''' if a later step cleared it.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim isPublic As Boolean = Modifiers.IsPublic

        ' Shadows is kept only when the line's source text contains the converted name, compared
        ' in upper case; otherwise it is removed from Modifiers before output.
        If Modifiers.IsShadows = True Then
            If Not Text.ToUpper.Contains(Name.ToTargetLanguage("").ToUpper) Then
                Modifiers.DeleteShadows()
            End If
        End If

        ' These calls may add Shared, Shadows or a default public visibility, and they must run
        ' before any modifier text is produced below.
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()

        Modifiers.ForcePublicIfNoVisibilitySpecified()

        Dim s As New System.Text.StringBuilder

        s.Append(StaticVariablesToTargetLanguage())
        s.Append(RoutineNamesForDifferentNamedInterfaces)

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
            OutputDelegateTypeDefinitions(s)
        End If

        ' Both special forms jump to j3, skipping the ordinary header and the public recheck. The
        ' backing-field form is taken only when HasNonStaticInitializer is False; otherwise the
        ' property falls through to the ordinary header.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
            If IsAutoImplementedProperty() Then
                s.Append(ToTargetLanguageForAutoImplementedProperty())
                GoTo j3
            Else
                If HasDefaultValue() AndAlso Not HasNonStaticInitializer() Then
                    s.Append(ToTargetLanguageForDefaultValue())
                    GoTo j3
                End If
            End If
        End If

        If isPublic AndAlso Not Modifiers.IsPublic Then
            ' error created in modelstate by commentproblem
            Modifiers.ForcePublic()
        End If

        s.Append(ToTargetLanguageForName(Name.ToTargetLanguage(""))) ' property
j3:

        ' A Default property not named Item gets an IndexerName attribute in front, so the C#
        ' indexer keeps the VB name; for example Default Property Value(i) is prefixed with
        ' IndexerName("Value"). This check runs on every path, including the jumps to j3.
        If Modifiers IsNot Nothing AndAlso Modifiers.IsDefault Then
            If Name.ToTargetLanguage("") <> "Item" Then

                Return ("[System.Runtime.CompilerServices.IndexerName(""" & Name.ToTargetLanguage("") & """)]" & vbCrLf & s.ToString)
            End If
        End If

        Return s.ToString

    End Function

    ''' <summary>
    ''' Writes attributes, modifiers, type and name followed by an accessor list on one line; when
    ''' CurrentProject is Nothing the list is {get; set;}.
    ''' </summary>
    Private Function ToTargetLanguageForAutoImplementedProperty() As String
        ' c# only
        Dim s As New System.Text.StringBuilder

        s.Append(TypeAttributesToTargetLanguage)

        Dim modifiersText As String = ModifiersToTargetLanguage()

        If IsNothing(modifiersText) Then
            modifiersText = ""
        ElseIf modifiersText.Length > 0 Then
            s.Append(modifiersText + " ")
        End If

        s.Append(ReturnTypeString + " ")

        s.Append(Name.ToTargetLanguage(""))

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
            If Modifiers.IsReadOnly Then
                ' AndAlso binds tighter than OrElse: without Implements, a write outside a
                ' constructor needs a setter; with Implements, any write does. A Private property
                ' then gets plain set and others get private set, while a ReadOnly property that
                ' is not written gets {get;} only.
                If AssignedToOutsideOfConstructor() AndAlso [Implements].ContentsCount = 0 OrElse
                    AssignedTo() AndAlso [Implements].ContentsCount > 0 Then
                    If Modifiers IsNot Nothing AndAlso Modifiers.IsPrivate Then
                        s.Append(" {get; set;}")
                    Else
                        s.Append(" {get; private set;}")
                    End If
                Else
                    s.Append(" {get;}")
                End If
            Else
                s.Append(" {get; set;}")
            End If
        Else
            s.Append(" {get; set;}")
        End If

        ' The initializer is attached only under IsVS2015OrGreater with UseRoslyn; an explicit
        ' default value is preferred, otherwise the As New expression from
        ' InitialValueToTargetLanguage is used.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater AndAlso _
            ApplicationSettings.UseRoslyn AndAlso HasDefaultValue() Then
            If DefaultValue IsNot Nothing Then
                s.Append(" = " & DefaultValue.ToTargetLanguage("") & ";")
            Else
                s.Append(" = " & InitialValueToTargetLanguage() & ";")
            End If
        End If

        Return s.ToString
        ' public string language {get;set;}

    End Function

    ''' <summary>
    ''' A reference counts as a write when it sits on an assignment line and the token right after
    ''' it is "=". Only writes inside a routine that is not a constructor return True, so writes
    ''' with no containing routine line are ignored.
    ''' </summary>
    Public Function AssignedToOutsideOfConstructor() As Boolean
        ' used for ACI properties

        If Name Is Nothing Then Return False
        If Name.References Is Nothing Then Return False
        For Each t As Term In Name.References.Contents
            Dim ll As LogicalLine = t.LogicalLine
            If ll IsNot Nothing AndAlso ll.IsAssignmentLine AndAlso t.LogicalLine IsNot Nothing AndAlso _
                t.Token IsNot Nothing AndAlso _
                t.Token.NextLogicalToken IsNot Nothing AndAlso _
                t.Token.NextLogicalToken.IsEqualsToken Then
                ' we are assigning
                ' is it in a constructor
                Dim rl As RoutineLineAbstract = t.LogicalLine.ContainingRoutineLine
                If rl IsNot Nothing AndAlso Not rl.IsConstructorLine Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Same write test as AssignedToOutsideOfConstructor but with no check of the containing
    ''' routine, so a write inside a constructor also returns True.
    ''' </summary>
    Public Function AssignedTo() As Boolean
        ' used for ACI properties

        If Name Is Nothing Then Return False
        If Name.References Is Nothing Then Return False
        For Each t As Term In Name.References.Contents
            Dim ll As LogicalLine = t.LogicalLine
            If ll IsNot Nothing AndAlso ll.IsAssignmentLine AndAlso t.LogicalLine IsNot Nothing AndAlso _
                t.Token IsNot Nothing AndAlso _
                t.Token.NextLogicalToken IsNot Nothing AndAlso _
                t.Token.NextLogicalToken.IsEqualsToken Then
                ' we are assigning anywhere
                Return True
            End If
        Next

        Return False

    End Function

    Private Function ToTargetLanguageForDefaultValue() As String

        Dim s As New System.Text.StringBuilder

        ' lifted from sub toTargetLanguageforName

        Dim modifiersText As String = ModifiersToTargetLanguage()
        ' modifiersText above was taken from the real modifiers and only the copy is forced
        ' private, so the field is private while the property keeps its own visibility.
        Dim copy As ModifierTokenCollection = Modifiers.Copy
        copy.ForcePrivate()
        Dim modifiersNameless As String = ModifiersToTargetLanguage(copy)

        If IsNothing(modifiersNameless) Then
            modifiersNameless = ""
        ElseIf modifiersNameless.Length > 0 Then
            s.Append(modifiersNameless + " ")
        End If

        Dim typeString As String = ReturnTypeString()
        ' A trailing "()" is cut from the field's type text, so Foo() becomes Foo; the property
        ' declaration below still uses the untrimmed ReturnTypeString.
        If typeString Like "*()" Then
            typeString = Left(typeString, typeString.Length - 2)
        End If

        s.Append(typeString & " ")

        Dim nameString As String = Name.ToTargetLanguage("")
        If nameString Like "@*" Then
            nameString = Mid(nameString, 2)
        End If
        nameString = "_" & nameString

        s.Append(nameString & " = ")

        If DefaultValue IsNot Nothing Then
            s.Append(DefaultValue.ToTargetLanguage("") & ";")
        Else
            s.Append(InitialValueToTargetLanguage() & ";")
        End If

        s.Append(vbCrLf)

        s.Append(TypeAttributesToTargetLanguage)

        If IsNothing(modifiersText) Then
            modifiersText = ""
        ElseIf modifiersNameless.Length > 0 Then
            s.Append(modifiersText + " ")
        End If

        s.Append(ReturnTypeString() + " ")

        s.Append(Name.ToTargetLanguage(""))

        s.Append(vbCrLf)
        s.Append("{")
        s.Append(vbCrLf)
        s.Append("get")
        s.Append(vbCrLf)
        s.Append("{")
        s.Append(vbCrLf)
        s.Append("return " & nameString & ";")
        s.Append(vbCrLf)
        s.Append("}")
        s.Append(vbCrLf)

        s.Append("set")
        s.Append(vbCrLf)
        s.Append("{")
        s.Append(vbCrLf)

        s.Append(nameString & " = value;")

        s.Append(vbCrLf)
        s.Append("}")
        s.Append(vbCrLf)

        s.Append("}")

        Return s.ToString

    End Function

    ''' <summary>
    ''' Returns True in every case, so the get_ prefix in GetterDefinition depends only on the
    ''' Default and Item check.
    ''' </summary>
    Public Function ShouldRenamePropertyGetter() As Boolean

        Dim result As Boolean = True

        Return result

    End Function

    ''' <summary>
    ''' Writes attributes, modifiers, type and then either this[parameters] for a Default property
    ''' with parameters or the given name. Abstract and interface members end here; other properties
    ''' end with a line break and "{" for the accessor lines that follow.
    ''' </summary>
    Public Overrides Function ToTargetLanguageForName(name As String) As String

        ' rename stuff is sort of repeated from RoutineLineAbstract in ShouldRenameAbstract.
        ' Any changes here should probably be made there also

        Dim s As New System.Text.StringBuilder

        s.Append(TypeAttributesToTargetLanguage)

        Dim modifiersText As String = ModifiersToTargetLanguage()
        Dim argumentsString As String = ""

        If IsNothing(modifiersText) Then
            modifiersText = ""
        ElseIf modifiersText.Length > 0 Then
            s.Append(modifiersText + " ")
        End If

        s.Append(ReturnTypeString() + " ")

        If IsDefault() AndAlso Arguments.ToTargetLanguage("") <> "" Then
            s.Append("this[")
            s.Append(Arguments.ToTargetLanguage(""))
            s.Append("]")
        Else
            s.Append(name)
        End If

        ' Without parameters the result ends in {get;}, {set;} or {get; set;}. With parameters,
        ' the built text is replaced by get_/set_ method declarations: the getter only for
        ' ReadOnly, the setter only for WriteOnly, otherwise both separated by a line break.
        If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine Then

            If Not IsNothing(Arguments) Then
                argumentsString = Arguments.ToTargetLanguage("")
            End If

            If Modifiers.IsReadOnly Then
                If argumentsString <> "" Then
                    Return GetterDefinition(name, argumentsString)
                End If
                s.Append(" {get;}")
            ElseIf Modifiers.IsWriteOnly Then
                If argumentsString <> "" Then
                    Return SetterDefinition(name, argumentsString)
                End If
                s.Append(" {set;}")
            Else
                If argumentsString <> "" Then
                    s = New System.Text.StringBuilder
                    s.Append(GetterDefinition(name, argumentsString))
                    s.Append(vbCrLf)
                    s.Append(SetterDefinition(name, argumentsString))
                    Return s.ToString
                End If
                s.Append(" {get; set;}")
            End If
            Return s.ToString
        End If

        s.Append(vbCrLf)
        s.Append("{")

        Return s.ToString

    End Function

    ''' <summary>
    ''' Declares an abstract getter as a method: modifiers (skipped for interface members), type, an
    ''' optional get_ prefix, the name and the parameter list, ending in ";".
    ''' </summary>
    Private Function GetterDefinition(name As String, arguments As String) As String

        Dim s As New System.Text.StringBuilder

        If Not IsInterfaceMemberLine Then
            s.Append(Modifiers.ToTargetLanguage("") + " ")
        End If
        s.Append(ReturnTypeString + " ")
        ' The prefix is left off only for a non-Default property named exactly Item; a property
        ' Value becomes get_Value followed by its parameters, while a plain Item stays Item.
        If Modifiers.IsDefault OrElse name <> "Item" Then
            If ShouldRenamePropertyGetter() Then
                s.Append("get_")
            End If
        End If
        s.Append(name)
        s.Append("(")
        s.Append(arguments)
        s.Append(");")
        ' Doubled spaces where the pieces join are collapsed.
        s.Replace("  ", " ")

        Return s.ToString

    End Function

    ''' <summary>
    ''' Declares an abstract setter as void set_ plus the name, taking the property's parameters
    ''' followed by a value parameter of the property's type.
    ''' </summary>
    Private Function SetterDefinition(name As String, arguments As String) As String

        Dim s As New System.Text.StringBuilder

        If Not IsInterfaceMemberLine Then
            s.Append(Modifiers.ToTargetLanguage("") + " ")
        End If
        s.Append("void set_")
        s.Append(name)
        s.Append("(")
        s.Append(arguments)
        s.Append(", ")
        s.Append(ReturnTypeString)
        s.Append(" value")
        s.Append(");")
        s.Replace("  ", " ")

        Return s.ToString

    End Function

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' After the base checks, a property with at least one parameter gets a Parameterized_Property
    ''' problem that names it.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()

        MyBase.InsertVBCodeProblems()

        If Arguments.ContentsCount > 0 Then

            InsertLineProblem(Me, ProblemTypes.Parameterized_Property,
                SubstituteLongDescription(ProblemTypes.Parameterized_Property, Name.Value))

        End If

    End Sub

    ''' <summary>
    ''' False for MustOverride, WriteOnly, parameterized and interface properties, and for a default
    ''' value without non-static parts when UseRoslyn is off. Otherwise it is False when the next
    ''' significant line starts with Get or Set, or ends in " GET" or " SET", because explicit
    ''' accessors follow.
    ''' </summary>
    Public Function IsAutoImplementedProperty() As Boolean
        ' note that vb.net 10 adds default values of simple properties as auto implemented

        If Modifiers.IsMustOverride Then Return False
        If Modifiers.IsWriteOnly Then Return False
        If Arguments.ContentsCount > 0 Then Return False
        If Not ApplicationSettings.UseRoslyn AndAlso _
            HasDefaultValue AndAlso Not HasNonStaticInitializer Then Return False

        Dim pl As PhysicalLine = PhysicalLine
        If pl Is Nothing Then
            Return False
        End If

        ' A physical line made only of an attribute is stepped over, so the line after it is read
        ' when there is no next significant logical line.
        If pl.TokenCount > 0 AndAlso pl.Tokens(0).IsAttributeStartToken() AndAlso _
            pl.Tokens(pl.TokenCount - 1).IsAttributeEndToken() Then
            pl = pl.NextLine
        End If

        Dim t As Token  ' may be the first token of the next line
        Dim ll As LogicalLine = NextSigificantLine

        If ll IsNot Nothing Then
            t = FirstTokenOfNextLine(ll.Text)
        Else
            t = FirstTokenOfNextLine(pl.NextSignificantLineText)
        End If

        If t IsNot Nothing Then
            If t.IsGetToken OrElse t.IsSetToken Then
                Return False
            End If
        End If

        ' On a following attribute line such as <Obsolete> Get, the accessor keyword is at the
        ' end, so the upper-cased text is matched against "* GET" and "* SET".
        If ll IsNot Nothing Then
            Dim s As String = ll.Text.ToUpper.Trim

            If s Like "<*" Then
                ' there is an attribute on the next line
                If s Like "* GET" OrElse s Like "* SET" Then Return False
            End If
        End If

        ' The same end-of-text test without the attribute check also catches accessor lines with
        ' modifiers in front, such as Private Set.
        If ll IsNot Nothing Then
            If ll.Text IsNot Nothing Then
                If ll.Text.ToUpper Like "* GET" OrElse ll.Text.ToUpper Like "* SET" Then Return False
            End If
        End If

        If ContainingInterfaceLine() IsNot Nothing Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when the initializer refers to another property, to this property, to a method
    ''' other than a constructor, or to a variable that has no value, whose value is one bare
    ''' identifier, or that is declared without Shared. ReadOnly properties, initializers with no
    ''' identifier references and initializers starting with a string literal return False.
    ''' </summary>
    Public Function HasNonStaticInitializer() As Boolean

        ' a VB auto property (or a C# auto or regular property) has a default value
        ' being a non-constant, which may include values from a method, other class,
        ' or other property, but not including a string. Any values from this class
        ' (including other shared properties) prohibit the property from being a
        ' C# auto-property, which was introduced in VB10.

        If DefaultValue Is Nothing Then Return False
        If Modifiers.IsReadOnly Then Return False

        Dim ar As ArrayList = New ArrayList
        If DefaultValue IsNot Nothing Then
            ar = DefaultValue.IdentifierReferenceTokens
        End If
        If ar.Count = 0 Then
            Return False
        End If

        If DefaultValue IsNot Nothing AndAlso DefaultValue.FirstLogicalToken.IsStringToken Then
            Return False
        End If

        For Each t As Token In ar
            If t.IsIdentifierReferenceToken Then
                Dim id As IIdentifierDefinition = DirectCast(t, IdentifierReferenceToken).Definition

                If id IsNot Nothing Then

                    If id.IsProperty Then
                        Return True
                    End If
                    If id Is Name Then
                        Return True
                    End If
                    ' Constructor calls, whose full name ends in ".New", are allowed; any other
                    ' method makes the initializer non-static.
                    If id.IsMethod AndAlso Not id.FullName Like "*.New" Then
                        Return True
                    End If
                    If id.IsVariableNameToken Then
                        Dim v As VariableNameToken = DirectCast(id, VariableNameToken)
                        Dim cd As VariableConstantDefinition = v.Definition
                        If cd Is Nothing Then
                            Continue For
                        End If
                        If cd.Value Is Nothing Then
                            Return True
                                ' value in a class is null
                        End If
                        If cd.Value.ContentsCount() = 1 AndAlso
                            cd.Value.Token(0).IsIdentifierReferenceToken() Then
                            ' may start off with a global. identifier which isn't known to us
                            Return True
                        End If
                        ' Remaining variables are non-static when they are declared on a variable
                        ' declaration line without Shared.
                        Dim ll As LogicalLine = v.LogicalLine
                        If ll IsNot Nothing AndAlso
                            ll.IsVariableDeclarationLine AndAlso
                            ll.Modifiers IsNot Nothing AndAlso
                            Not ll.Modifiers.IsShared Then
                            Return True
                        End If
                    End If
                Else
                    ' An unresolved reference makes the initializer non-static unless its text
                    ' starts with Global.
                    If t.Value Like "Global*" Then
                        Continue For
                            ' global.namespace is not a problem
                    End If
                    Return True
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' For As New, the tokens from the type up to the end of the line, or up to an Implements
    ''' clause, become a new expression. An explicit default value then replaces that text if it
    ''' already starts with "new ", or gets "new" with the type and array suffix when it is a brace
    ''' list. Any exception goes to HandleException and yields "".
    ''' </summary>
    Public Function InitialValueToTargetLanguage() As String

        Try

            Dim s As New System.Text.StringBuilder

            If HasNewBeforeType Then
                ' The tokens from New to the end of the line or to an Implements clause: the type
                ' with its constructor's arguments, not the property's own parameters.
                Dim lastIndex As Integer = IndexOfLastTokenType(GetType(ImplementsToken)) - 1
                If lastIndex < 0 Then lastIndex = Tokens.LastLogicalToken.LogicalLineIndex
                s.Append(New VariableInitializerTokenCollection(CType(Tokens, TokenCollection), CType(Type, Token).LogicalLineIndex - 1, lastIndex, Nothing).ToTargetLanguage(""))
            End If

            If DefaultValue IsNot Nothing Then
                Dim result As String
                result = RemoveOutsideParenthesis(DefaultValue.ToTargetLanguage(""))

                ' A default value that is already a new expression restarts the builder, dropping
                ' the As New text.
                If result Like "new *" Then
                    s = New System.Text.StringBuilder
                End If

                If result.Length > 0 Then
                    If Not HasNewBeforeType Then
                        ' A brace list such as {1, 2} without As New is an array literal, so
                        ' "new", the type and the array definition text are written in front of
                        ' it.
                        If Left(result, 1) = "{" Then
                            Dim arrayDefinitionString As String = ""
                            If ArrayDefinition IsNot Nothing Then
                                arrayDefinitionString = ArrayDefinition.ToTargetLanguage("")
                            End If
                            s.Append("new " & Type.ToTargetLanguage("") + arrayDefinitionString + " ")
                        End If
                    Else
                        s.Append(" ")
                    End If

                    ' Only non-array values go through ConvertToTypeDontForce, which gets the
                    ' property's converted type and the value's own type.
                    If ArrayDefinition Is Nothing Then
                        ' we are  being set to, so we get set rather than typecheckvalue
                        result = ConvertToTypeDontForce(result, TypeToTargetLanguage, _
                            DefaultValue.TypeToTargetType, Nothing, Nothing)
                    End If
                    s.Append(result)

                End If

            ElseIf Not IsNothing(ArrayDefinition) AndAlso Not IsNothing(Type) Then
                ' With no default value, an array property may still get "new", its type and the
                ' text from InitialValueArrayDefinition when ShouldGenerateInitialValue allows it.
                If ArrayDefinition.ShouldGenerateInitialValue() Then
                    ' this is what we started as 
                    s.Append("new ")
                    s.Append(Type.ToTargetLanguage(""))
                    s.Append(ArrayDefinition.InitialValueArrayDefinition())
                End If
            End If

            Return s.ToString

        Catch ex As Exception
            HandleException(ex)
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Removes every "[" and "]" from the type's converted text, then appends the array definition
    ''' text.
    ''' </summary>
    Public Function TypeToTargetLanguage() As String
        Dim s As New System.Text.StringBuilder

        s.Append(Replace(Type.ToTargetLanguage(""), "[", ""))
        s.Replace("]", "")
        If Not IsNothing(ArrayDefinition) Then
            s.Append(ArrayDefinition.ToTargetLanguage(""))
        End If

        Return s.ToString
    End Function

    ''' <summary>
    ''' For each getter reference with a non-empty TargetToken that does not already start with get_
    ''' and is not returnValue, the target becomes ImplementedName when there is one, otherwise it
    ''' gets a get_ prefix, so Count becomes get_Count. A second run changes nothing more because
    ''' get_ targets are skipped.
    ''' </summary>
    Public Sub RenameGetterReferences()

        ' references are still to the original name which was get_<name>, but since
        ' the property is in an interface and we are implementing it with a different
        ' name, we need to rename the refrences to that interface name. Note that
        ' For VB.Net interfaces with different names than the implemented property name are renamed.
        '  Therefore the references are not changed. Effectively all references are made to
        '  the implemented property name, so that is what must be the target.

        For Each t As Term In Name.References.Contents
            If IsPropertyGetterReference(t) Then
                If t.TargetToken <> "" Then
                    If Not t.TargetToken Like "get_*" Then
                        If t.Value <> "returnValue" Then
                            If ImplementedName() <> "" Then
                                t.TargetToken = ImplementedName()
                            Else
                                t.TargetToken = "get_" + t.TargetToken
                            End If
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every term is a getter reference except one written as an assignment target. The left side
    ''' is walked with a parenthesis depth, and only identifier tokens at depth zero count, so in
    ''' x(P) = 3 the P is still a getter reference, while in P = 3 it is not.
    ''' </summary>
    Private Function IsPropertyGetterReference(t As Term) As Boolean

        ' the references are to the original name which was get_<name>, but since
        ' the property is in an interface and we are implementing it with a different
        ' name, we need to rename the refrences to that interface name.

        Dim ll As LogicalLine = t.LogicalLine
        If ll Is Nothing Then
            Return True
        End If

        ' we are renaming property getter references in assignment lines with
        '  the type in which the property is declared main/method
        '  the property being referenced main/method/referencedproperty

        If Not ll.IsAssignmentLine Then
            Return True
        End If

        ' on the left side find the first variable to which we are assigning, ignoring
        '  anything inside parenthesis

        Dim al As AssignmentLine = CType(ll, AssignmentLine)
        Dim als As AssignmentLeftSideTokenCollection = al.LeftSideTokens
        Dim parenCount As Integer = 0
        For Each tk As Token In als.Contents
            If tk.IsLeftParenToken Then
                parenCount += 1
            ElseIf tk.IsRightParenToken Then
                parenCount -= 1
            End If
            If parenCount = 0 Then
                If tk.IsIdentifierReferenceToken Then
                    For Each t2 As Term In CType(tk, IdentifierReferenceToken).Terms.Contents
                        If t2 Is t Then
                            Return False    ' is a getter reference on left side of an equals sign
                        End If
                    Next
                End If
            End If
        Next

        Return True

    End Function

End Class
