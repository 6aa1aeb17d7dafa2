' Turns a parsed VB For…To…Step line into a C# `for (init; condition; update)` header. Parse
' splits the line's tokens into the loop control variable and the start, end and step expression
' collections. ToTargetLanguage reads those to choose the declaration type, the comparison
' direction and the update form. It also inserts int conversions when the loop variable is Object
' or integer-typed and an operand is floating point, string or Object. ImpliedTypeOfForVariable
' separately ranks the three expressions' numeric types to infer a variable type and caches the
' first non-Nothing answer.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class ForLine
    Inherits ForLineAbstract

    Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsForLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Rejects For Each lines by testing whether the second logical token is Each. Every other line
    ''' passes, because the first token is never checked here.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.SecondLogicalToken.IsEachToken() Then
                Match = False
            Else
                Match = True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Parse fills these three properties. StepExpression is Nothing when the line has no Step
    ''' clause, and the other two are set on every successful parse.
    ''' </summary>
    Public Property StartExpression() As NumericTokenCollection

    Public Property EndExpression() As NumericTokenCollection

    Public Property StepExpression() As NumericTokenCollection

    Protected Overrides Function Parse() As Boolean
        Dim equalsTokenIndex As Integer
        Dim toTokenIndex As Integer
        Dim stepTokenIndex As Integer

        ' Six tokens is the shortest complete form, For i = 1 To 10, which is For(0) i(1) =(2)
        ' 1(3) To(4) 10(5).
        If LogicalTokenCount() < 6 Then
            Return False
        End If

        ' With an As clause, tokens two through four (name, As, type) become a new definition and
        ' LoopControlVariable stays Nothing. Otherwise the second token is a reference to an
        ' existing variable. After a successful parse exactly one of the two is set.
        If ThirdLogicalToken().IsAsToken() Then
            LoopControlVariableDef = New VariableDefinition(CType(Me, LogicalLine), SecondLogicalToken().LogicalLineIndex, FourthLogicalToken().LogicalLineIndex)
            LoopControlVariable = Nothing
        Else
            LoopControlVariable = New IdentifierReferenceToken(SecondLogicalToken())
            LoopControlVariableDef = Nothing
        End If

        ' Each keyword index is searched from the line start, so the first =, To and Step on the
        ' line decide the split.
        equalsTokenIndex = IndexOfFirstTokenType(GetType(EqualsToken), 0)
        If equalsTokenIndex = -1 Then
            Return False
        End If

        toTokenIndex = IndexOfFirstTokenType(GetType(ToToken), 0)
        If toTokenIndex = -1 Then
            Return False
        End If

        ' A missing Step is allowed, and its index of -1 is handled below.
        stepTokenIndex = IndexOfFirstTokenType(GetType(StepToken), 0)

        ' Start covers the tokens strictly between = and To. For For i = 1 To 10 that is index 3
        ' through 3, the single token 1.
        StartExpression = New NumericTokenCollection(Tokens, equalsTokenIndex + 1, toTokenIndex - 1)
        Dim lastToken As Token = LastLogicalToken()
        If IsNothing(lastToken) Then
            Return False
        End If
        ' Without Step the end expression runs to the last logical token. With Step it stops just
        ' before Step, and the step expression takes the rest of the line.
        If stepTokenIndex = -1 Then
            EndExpression = New NumericTokenCollection(Tokens, toTokenIndex + 1, lastToken.LogicalLineIndex)
            StepExpression = Nothing
        Else
            EndExpression = New NumericTokenCollection(Tokens, toTokenIndex + 1, stepTokenIndex - 1)
            StepExpression = New NumericTokenCollection(Tokens, stepTokenIndex + 1, lastToken.LogicalLineIndex)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Cache for ImpliedTypeOfForVariable. Once it is set, later changes to the expressions are not
    ''' reflected.
    ''' </summary>
    Private _ImpliedTypeOfForVariable As IIdentifierDefinition
    Public Function ImpliedTypeOfForVariable() As IIdentifierDefinition
        Dim startExpressionType As String = ""
        Dim endExpressionType As String = ""
        Dim stepExpressionType As String = ""
        Dim impliedType As IIdentifierDefinition = Nothing
        Dim tempBool As Boolean

        If _ImpliedTypeOfForVariable IsNot Nothing Then
            Return _ImpliedTypeOfForVariable
        End If

        ' A missing expression leaves its type string empty, and an empty string matches none of
        ' the candidates below.
        If StartExpression IsNot Nothing Then
            tempBool = False
            startExpressionType =
                StandardTargetNumericType(StartExpression.TypeToTargetType(tempBool))
        End If
        If EndExpression IsNot Nothing Then
            tempBool = False
            endExpressionType =
                StandardTargetNumericType(EndExpression.TypeToTargetType(tempBool))
        End If
        If StepExpression IsNot Nothing Then
            tempBool = False
            stepExpressionType =
                StandardTargetNumericType(StepExpression.TypeToTargetType(tempBool))
        End If

        ' The candidates are tested from widest to narrowest, so the first type present in any
        ' expression wins. For example, start "int" with end "double" gives double. Note that
        ' float ranks above decimal here.
        If AnyEqual("double",
                    New String() {startExpressionType, endExpressionType,
                                  stepExpressionType}) Then
            impliedType = InstanceForNumericType("double")
        ElseIf AnyEqual("float",
                        New String() {startExpressionType, endExpressionType,
                                      stepExpressionType}) Then
            ' The C# name "float" maps to the "single" numeric type instance.
            impliedType = InstanceForNumericType("single")
        ElseIf AnyEqual("decimal",
                        New String() {startExpressionType, endExpressionType,
                                      stepExpressionType}) Then
            impliedType = InstanceForNumericType("decimal")
        ElseIf AnyEqual("long",
                        New String() {startExpressionType, endExpressionType,
                                      stepExpressionType}) Then
            impliedType = InstanceForNumericType("long")
        ElseIf AnyEqual("int",
                        New String() {startExpressionType, endExpressionType,
                                      stepExpressionType}) Then
            impliedType = InstanceForNumericType("int")
        ElseIf AnyEqual("short",
                        New String() {startExpressionType, endExpressionType,
                                      stepExpressionType}) Then
            impliedType = InstanceForNumericType("short")
        ElseIf AnyEqual("byte",
                        New String() {startExpressionType, endExpressionType,
                                      stepExpressionType}) Then
            impliedType = InstanceForNumericType("byte")
        End If

        ' Only a non-Nothing result is cached. When no candidate matches, every call recomputes
        ' and returns Nothing.
        If impliedType IsNot Nothing Then
            _ImpliedTypeOfForVariable = impliedType
            Return impliedType
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim startExpressionString As String
        Dim endExpressionString As String
        Dim stepExpressionString As String
        Dim controlVariableString As String
        Dim decrementing As Boolean
        Dim stringBuilder As New Text.StringBuilder
        Dim impliedForVariableTypeString As String
        Dim convertStartExprToInt As Boolean
        Dim negativeStep As Boolean
        Dim startExpressionTypeString As String
        Dim endExpressionTypeString As String
        Dim tempBool As Boolean

        Try
            'Need to put out:
            '"for (a = 1; a <= 10; a++)" or "for (a = 1; a >= 10; a++)" or "for (a=1; a <= 10; a += 5)"
            stringBuilder.Append("for (")
            ' An As clause decides the declared type. If its type is missing, "dynamic" is used on
            ' VS2010 or later when ShouldOutputTypeAsDynamic allows it; otherwise
            ' TargetObjectClass is used.
            If Not IsNothing(LoopControlVariableDef) Then
                If IsNothing(LoopControlVariableDef.Type) Then
                    If (CurrentProject IsNot Nothing AndAlso
                        CurrentProject.IsVS2010OrGreater() AndAlso
                        LoopControlVariableDef.ShouldOutputTypeAsDynamic(True)) Then
                        stringBuilder.Append("dynamic")
                    Else
                        stringBuilder.Append(TargetObjectClass)
                    End If
                Else
                    stringBuilder.Append(LoopControlVariableDef.Type.ToTargetLanguage())
                End If
                stringBuilder.Append(" ")
            Else : If _
                (CurrentProject IsNot Nothing AndAlso
                 CurrentProject.IsVS2008OrGreater() AndAlso
                 InStr(CType(LoopControlVariable, IdentifierToken).Value, ".") = 0) Then
                ' "var" is emitted only on VS2008 or later, only for an undotted name, only when
                ' the reference is not bound to a variable-name definition, and only when the file
                ' has Option Infer on.
                If (LoopControlVariable.Definition Is Nothing OrElse
                    Not LoopControlVariable.Definition.IsVariableNameToken()) Then

                    If File.OptionInfer() Then
                        stringBuilder.Append("var ")
                        Dim previousDefinition As IIdentifierDefinition = LoopControlVariable.Definition
                        LoopControlVariable.Definition = Nothing
                        CType(LoopControlVariable, IdentifierToken).Value = CType(LoopControlVariable, IdentifierToken).Value
                    End If
                End If
            End If

                End If

            ' With no Step clause the step text is "1", which later selects the ++ update.
            stepExpressionString = "1"
            If Not IsNothing(StepExpression) Then
                stepExpressionString = StepExpression.ToTargetLanguage()
            End If
            ' This joins a detached minus sign, so "- 2" becomes "-2" because Mid from position 3
            ' drops "- ".
            If stepExpressionString Like "- *" Then
                stepExpressionString = "-" & Mid(stepExpressionString, 3)
            End If
            decrementing = False
            ' The direction comes only from the step text. A literal or expression starting with
            ' "-" makes the condition >=; any other step, including a variable holding a negative
            ' value, gives <=.
            If stepExpressionString.Trim() Like "-*" Then
                decrementing = True
            End If

            controlVariableString = ""
            If IsNothing(LoopControlVariable) Then
                controlVariableString = LoopControlVariableDef.Name.ToTargetLanguage()
            Else
                controlVariableString = LoopControlVariable.ToTargetLanguage()
            End If

            ' Integer conversion is needed in two cases. One is an Object-typed loop variable with
            ' a single integer-literal start and no step. The other, below, is a start of the form
            ' operand operator operand.
            convertStartExprToInt = False
            Dim loopControlVarDef As IIdentifierDefinition = Nothing
            impliedForVariableTypeString = ""
            If Not LoopControlVariable Is Nothing AndAlso Not LoopControlVariable.Definition Is Nothing Then
                loopControlVarDef = LoopControlVariable.Definition
            ElseIf Not LoopControlVariableDef Is Nothing AndAlso Not LoopControlVariableDef.Type Is Nothing Then
                loopControlVarDef = LoopControlVariableDef.Name
            End If
            If Not IsNothing(loopControlVarDef) AndAlso
                Not IsNothing(loopControlVarDef.Type) AndAlso
                Not IsNothing(loopControlVarDef.Type.Type) Then
                impliedForVariableTypeString = loopControlVarDef.Type.Type.FullName()
            End If
            If IsObjectType(impliedForVariableTypeString) AndAlso
                StartExpression.ContentsCount() = 1 AndAlso
                StartExpression.FirstLogicalToken.IsIntegerToken() AndAlso
                StepExpression Is Nothing Then
                convertStartExprToInt = True
            End If
            If Not convertStartExprToInt AndAlso
                StartExpression.ContentsCount = 3 AndAlso
                StartExpression.Contents(1).IsOperatorToken Then
                Dim exprTokenLeft As Token = StartExpression.Contents(0)
                Dim exprTokenRight As Token = StartExpression.Contents(2)
                Dim integerToken As Token = Nothing

                ' integerToken ends up as the operand opposite an integer literal. In 1 + 2 both
                ' sides are literals, so it is the left literal and conversion is on. In x + 1 it
                ' is x, and conversion is on only if x's declared type is Object.
                If exprTokenLeft.IsIntegerToken() Then
                    integerToken = exprTokenRight
                End If
                If exprTokenRight.IsIntegerToken() Then
                    integerToken = exprTokenLeft
                End If
                If Not integerToken Is Nothing Then
                    If integerToken.IsIntegerToken() Then
                        convertStartExprToInt = True
                    ElseIf integerToken.IsIdentifierReferenceToken() Then
                        Dim def As IIdentifierDefinition = integerToken.AsIdentifierReferenceToken().Definition
                        If Not IsNothing(def) AndAlso Not IsNothing(def.Type) AndAlso Not IsNothing(def.Type.Type) AndAlso IsObjectType(def.Type.Type.FullName()) Then
                            convertStartExprToInt = True
                        End If
                    End If
                End If
            End If

            stringBuilder.Append(controlVariableString)
            stringBuilder.Append(" = ")
            startExpressionString = StartExpression.ToTargetLanguage()
            If startExpressionString Like "System.Convert.ToDouble(*" Then
                startExpressionString = CastToInt(startExpressionString)
            End If
            tempBool = False
            ' For an integer loop variable, a floating-point start is cast to int and a string
            ' start is converted to int. Both happen only when TypeToTargetType leaves its flag
            ' False.
            If IsIntegerType(impliedForVariableTypeString) Then
                startExpressionTypeString = StartExpression.TypeToTargetType(tempBool)
                If Not tempBool Then
                    If IsFloatingPointType(startExpressionTypeString) Then
                        startExpressionString = CastToInt(startExpressionString)
                    ElseIf IsStringType(startExpressionTypeString) Then
                        startExpressionString = ConvertToType(startExpressionString, "int", "string")
                    End If
                End If
            End If
            stringBuilder.Append(startExpressionString)
            stringBuilder.Append("; ")

            endExpressionString = EndExpression.ToTargetLanguage()
            tempBool = False
            endExpressionTypeString = EndExpression.TypeToTargetType(tempBool)
            ' The end expression is converted under the same flag rule. With conversion on, Object
            ' or double ends become int. Otherwise a double end becomes int only for an integer
            ' loop variable. A string end is always converted.
            If Not tempBool Then
                If convertStartExprToInt Then
                    If IsObjectType(endExpressionTypeString) Then
                        endExpressionString = ConvertToType(endExpressionString, "int", "object")
                    ElseIf IsDoubleType(endExpressionTypeString) Then
                        endExpressionString = ConvertToType(endExpressionString, "int", "double")
                    End If
                ElseIf IsDoubleType(endExpressionTypeString) AndAlso IsIntegerType(impliedForVariableTypeString) Then
                    endExpressionString = ConvertToType(endExpressionString, "int", "double")
                End If

                If IsStringType(endExpressionTypeString) Then
                    endExpressionString = ConvertToType(endExpressionString, "int", "string")
                End If
            End If

            If decrementing Then
                'Need to use step expr
                If convertStartExprToInt Then
                    ' Under conversion the loop variable is Object, so it is cast to int before
                    ' the relational comparison, which C# requires for >= and <=.
                    stringBuilder.Append(CastToInt(controlVariableString))
                Else
                    stringBuilder.Append(controlVariableString)
                End If
                stringBuilder.Append(" >= ")
                stringBuilder.Append(endExpressionString)
                stringBuilder.Append("; ")
                stringBuilder.Append(controlVariableString)
                ' A step of -1 gives "i--", or "i = (int)i - 1" under conversion. A negative
                ' numeric literal gives a subtraction of its magnitude, so "-5" becomes "i -= 5".
                ' Anything else, such as "-x", is added as is: "i += -x".
                If (stepExpressionString = "-1") Then
                    If (convertStartExprToInt) Then
                        stringBuilder.Append(" = " & CastToInt(controlVariableString) & " - 1)")
                    Else
                        stringBuilder.Append("--)")
                    End If
                ElseIf Left(stepExpressionString, 1) = "-" AndAlso IsNumeric(Mid(stepExpressionString, 2)) Then
                    'We have a negative step, so we might as well be adding a positive number.
                    stringBuilder.Append(" -= ")
                    stringBuilder.Append(Mid(stepExpressionString, 2))
                    stringBuilder.Append(")")
                Else : stringBuilder.Append(" += ")
                    stringBuilder.Append(stepExpressionString)
                    stringBuilder.Append(")")
                End If
            Else
                'Possibly, need to use the step expr
                If convertStartExprToInt Then
                    stringBuilder.Append(CastToInt(controlVariableString))
                Else
                    stringBuilder.Append(controlVariableString)
                End If
                stringBuilder.Append(" <= ")
                stringBuilder.Append(endExpressionString)
                stringBuilder.Append("; ")
                stringBuilder.Append(controlVariableString)
                ' negativeStep here marks a step that still needs an int conversion. It is cleared
                ' when the step text is an integer literal or the step expression's type is
                ' integer, so the default "1" is never converted.
                If convertStartExprToInt Then
                    stringBuilder.Append(" = " & CastToInt(controlVariableString) & " + ")
                    negativeStep = True
                    If IsIntegerLiteral(stepExpressionString) Then
                        negativeStep = False
                    End If
                    tempBool = False
                    If Not StepExpression Is Nothing AndAlso IsIntegerType(StepExpression.TypeToTargetType(tempBool)) Then
                        negativeStep = False
                    End If
                    If negativeStep Then
                        stepExpressionString = ConvertToType(stepExpressionString, "int", "")
                        stringBuilder.Append(stepExpressionString & ")")
                    Else : tempBool = False
                        If Not StepExpression Is Nothing AndAlso IsDoubleType(StepExpression.TypeToTargetType(tempBool)) AndAlso IsIntegerType(impliedForVariableTypeString) Then
                            stepExpressionString = ConvertToType(stepExpressionString, "int", "double")
                        End If
                        stringBuilder.Append(stepExpressionString & ")")
                    End If
                ElseIf stepExpressionString = "1" Then
                    ' The "1" text comes either from a missing Step or from Step 1.
                    stringBuilder.Append("++)")
                Else : tempBool = False
                    ' StepExpression cannot be Nothing here, because without it the step text
                    ' would be "1" and the previous branch would have been taken.
                    If IsDoubleType(StepExpression.TypeToTargetType(tempBool)) AndAlso IsIntegerType(impliedForVariableTypeString) Then
                        stepExpressionString = ConvertToType(stepExpressionString, "int", "double")
                    End If
                    stringBuilder.Append(" += ")
                    stringBuilder.Append(stepExpressionString)
                    stringBuilder.Append(")")
                End If
            End If

            Return stringBuilder.ToString()
        Catch ex As Exception
            ' After the exception is handled the function falls through and returns Nothing.
            HandleException(ex)
        End Try

    End Function
End Class
