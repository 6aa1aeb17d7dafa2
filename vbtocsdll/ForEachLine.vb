' Converts a VB For Each line into a C# foreach header. Match recognizes the line by its Each
' keyword. Parse splits it into a loop variable and a collection expression: the variable is
' either declared inline with As or refers to an existing identifier. ToTargetLanguage picks a
' declared type, var, dynamic or a temporary variable for the header. When it uses a temporary, it
' queues an assignment back to the original variable in PostTempVariableLines. Parse must succeed
' before ToTargetLanguage, which reads Collection and the loop-variable fields Parse sets.
Option Explicit On
Option Strict On

Imports System.Text

'http://msdn.microsoft.com/library/de0feak0(VS.71).aspx
Public NotInheritable Class ForEachLine
    Inherits ForLineAbstract

#Region "Private member variables"


#End Region

#Region "Constructors"

#Region "New"
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Besides wrapping the undefined line, this constructor registers the line in the owning
    ''' VBFile's ForEachLines list; a line with no file is not registered.
    ''' </summary>
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

        'Add this ForEachLine to the list of ForEachLines this file contains
        Dim f As VBFile = Me.File
        If Not f Is Nothing Then
            f.ForEachLines.Add(CType(Me, LineAbstract))
        End If
    End Sub

#End Region

#End Region

#Region "Parse"

    Public Overrides Function IsForEachLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Matches only on the second logical token being Each, as in For Each x In list; the first
    ''' token is not checked.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.SecondLogicalToken.IsEachToken Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Needs at least five logical tokens, the minimum For Each x In y, plus an In token. An As
    ''' before In means the variable is declared here, so a VariableDefinition spans from the third
    ''' token to the one before In, e.g. x As Integer. Otherwise the third token becomes a reference
    ''' to an existing identifier. Exactly one of LoopControlVariable and LoopControlVariableDef
    ''' ends up set.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        If LogicalTokenCount() < 5 Then Return False

        'Find out if the "As VarType" part of is present for this line, then
        'create a VariableDefinition for it
        Dim inPos As Integer = IndexOfFirstTokenType(GetType(InToken), 0)
        If inPos = -1 Then Return False

        ' An As found after In belongs to the collection expression, which is why asPos is
        ' compared with inPos.
        Dim asPos As Integer = IndexOfFirstTokenType(GetType(AsToken), 0)

        'Parse loop variable.
        'See if there's a dec type for this loop var
        If asPos <> -1 AndAlso asPos < inPos Then
            'Make VariableDefinition for loop var
            LoopControlVariableDef = New VariableDefinition(CType(Me, LogicalLine), ThirdLogicalToken.LogicalLineIndex, inPos - 1)
            LoopControlVariable = Nothing
        Else
            LoopControlVariable = New IdentifierReferenceToken(ThirdLogicalToken)
            LoopControlVariableDef = Nothing
        End If

        'Parse collection expression
        Dim t As Token = LastLogicalToken
        If IsNothing(t) Then Return False
        ' The collection is every token after In through the last logical token.
        Collection = New CollectionExpressionTokenCollection(Tokens, inPos + 1, t.LogicalLineIndex)

        Return True
    End Function


#End Region

#Region "IVBConverterObject Implementations"
    ''' <summary>
    ''' Set by Parse; ToTargetLanguage reads it without a null check.
    ''' </summary>
    Public Collection As CollectionExpressionTokenCollection

    ''' <summary>
    ''' Reset on each ToTargetLanguage call. It is true when the header declared a temporary
    ''' variable, which makes the method queue the assignment back to the original variable.
    ''' </summary>
    Public tempLoopVarNameUsed As Boolean = False
    ''' <summary>
    ''' When true on VS2010 or later, AppendType writes dynamic in place of any computed type.
    ''' </summary>
    Public ForceDynamic As Boolean = False

    ''' <summary>
    ''' Builds foreach (type name in collection). An inline declaration uses its definition text
    ''' without the semicolon. For an existing variable on VS2008 or later, three cases apply. With
    ''' Option Infer, a definition that is not a variable or argument gives var. A function or
    ''' property name gives a temporary variable of its return type. If the definition is not a
    ''' DefiningIdentifierToken, the cast throws: var is used when Option Infer is on, otherwise
    ''' HandleException runs.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As New StringBuilder
        tempLoopVarNameUsed = False
        Dim insertedVar As Boolean = False

        sb.Append("foreach (")

        If Not LoopControlVariableDef Is Nothing Then
            AppendType(sb, LoopControlVariableDef.ToTargetLanguage.Replace(";", ""))
        ElseIf Not LoopControlVariable.Definition Is Nothing Then
            'Get type from loop var
            Dim idt As DefiningIdentifierToken = Nothing
            Try
                idt = CType(LoopControlVariable.Definition, DefiningIdentifierToken)
            Catch e As Exception
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                    If File.OptionInfer Then
                        LoopControlVariable.Definition = Nothing
                        AppendType(sb, "var ")
                        sb.Append(LoopControlVariableValue)
                        insertedVar = True
                    Else
                        HandleException(e)
                    End If
                Else
                    HandleException(e)
                End If
            End Try

            'Handle loop var type in for each
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                If Not idt Is Nothing Then
                    If File.OptionInfer AndAlso Not idt.IsVariableNameToken AndAlso Not idt.IsArgumentNameToken AndAlso Not insertedVar Then
                        'If we're doing option infer, we don't have a type declared for argument or variable 
                        'Make it "var" in the foreach, since anything else will be an error
                        'One exception is that the type is declared outside the foreach loop
                        idt = Nothing
                        LoopControlVariable.Definition = Nothing
                        AppendType(sb, "var ")
                        sb.Append(LoopControlVariableValue)
                        insertedVar = True
                    ElseIf idt.IsFunctionNameToken OrElse idt.IsPropertyNameToken Then
                        tempLoopVarNameUsed = True
                        If idt.IsFunctionNameToken Then
                            AppendType(sb, CType(CType(idt, FunctionNameToken).LogicalLine, FunctionLine).ReturnTypeString)
                        Else
                            AppendType(sb, CType(CType(idt, PropertyNameToken).LogicalLine, PropertyLine).ReturnTypeString)
                        End If
                        sb.Append(" " & MakeTempLoopVarName())
                        idt = Nothing
                    End If
                Else
                    If Not insertedVar Then
                        AppendType(sb, "var ")
                        sb.Append(LoopControlVariableValue)
                        insertedVar = True
                    End If
                End If
            End If

            ' A local used only by this loop and declared without an initial value is moved into
            ' the header. The matching entry of its declaration's target lines is emptied, so the
            ' declaration is not emitted twice. Other variables and arguments, and property names,
            ' get a temporary iteration variable, since a C# foreach declares its own; an argument
            ' name token is used directly.
            If Not idt Is Nothing Then
                'Get definition
                Dim vdef As VariableConstantDefinition = Nothing
                If idt.IsVariableConstantNameToken Then
                    vdef = CType(idt, VariableConstantNameToken).Definition
                End If

                If Not vdef Is Nothing AndAlso vdef.IsVariableDefinition AndAlso CType(vdef, VariableDefinition).RefersOnlyToForeachLoop(Me) AndAlso vdef.Value Is Nothing Then
                    AppendType(sb, CType(vdef, VariableDefinition).TypeToTargetLanguage)
                    sb.Append(" ")
                    Dim temp As String = LoopControlVariableName()
                    ' Strips a leading "this.", five characters, so Mid starts at 6: "this.item"
                    ' becomes "item".
                    If temp Like "this.*" Then
                        temp = Mid(temp, 6)
                    End If
                    sb.Append(temp)
                    If Not idt.LogicalLine Is Nothing AndAlso Not idt.LogicalLine.TargetLines Is Nothing Then
                        Dim tls As TargetLineCollection = idt.LogicalLine.TargetLines
                        If tls.ContentsCount > 0 Then
                            'Find index of corresponding target line
                            Dim v As VariableDeclarationLine = CType(vdef.Line, VariableDeclarationLine)
                            Dim i As Integer
                            ' The position of vdef among the declaration's definitions is used as
                            ' the index of the target line to blank.
                            For i = 0 To v.Definitions.ContentsCount - 1
                                If v.Definitions(i) Is vdef Then
                                    CType(tls(i), TargetLine).Text = ""
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                ElseIf Not vdef Is Nothing AndAlso (vdef.IsVariableDefinition OrElse vdef.IsArgumentDefinition) Then
                    tempLoopVarNameUsed = True
                    AppendType(sb, vdef.TypeToTargetLanguage)
                    sb.Append(" " & MakeTempLoopVarName())
                ElseIf idt.IsPropertyNameToken Then
                    tempLoopVarNameUsed = True
                    AppendType(sb, CType(CType(idt, PropertyNameToken).Type, AggregateNameToken).ToTargetLanguage)
                    sb.Append(" " & MakeTempLoopVarName())
                ElseIf idt.IsArgumentNameToken Then
                    AppendType(sb, CType(CType(idt, ArgumentNameToken).Type, VariableConstantNameToken).ToTargetLanguage)
                    sb.Append(" ")
                    sb.Append(LoopControlVariable.ToTargetLanguage())
                Else
                    ShouldntGetHere()
                End If


            End If
        ElseIf Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso Not insertedVar Then
                AppendType(sb, "var ")
                sb.Append(LoopControlVariableValue)
                insertedVar = True
            End If
            sb.Append(" in ")

        ' A lone identifier collection whose variable is explicitly declared Object and is not an
        ' array is cast to IEnumerable, since C# foreach cannot iterate a plain object. The short
        ' name is used when System.Collections is imported.
        If Collection.ContentsCount = 1 Then
            Dim aa = Collection.Item(0)
            If aa.IsIdentifierReferenceToken Then
                Dim idt As IdentifierReferenceToken = CType(aa, IdentifierReferenceToken)
                If Not idt.Definition Is Nothing AndAlso idt.Definition.IsVariableNameToken AndAlso Not CType(idt.Definition, VariableNameToken).Definition.IsInferredType AndAlso Not idt.Definition.Type Is Nothing AndAlso (CType(idt.Definition.Type, IVBConverterObject).ToTargetLanguage() = "object" AndAlso Not idt.Definition.IsArray) Then 'Ignore arrays!!! WHY?
                    If Not Project() Is Nothing AndAlso Not Project().ImportDefinitions Is Nothing AndAlso Project().ImportDefinitions.ContainsKey("System.Collections") Then
                        sb.Append("(IEnumerable) ")
                    Else
                        sb.Append("(System.Collections.IEnumerable) ")
                    End If
                End If
            End If
        End If
        Dim s = Collection.ToTargetLanguage

        'This code is because collections are not handled in a reliable/high quality way
        If s.Length > 1 AndAlso Right(s, 2) = "[]" Then s = Left(s, s.Length - 2)

        sb.Append(s)

        sb.Append(")")
        ' Emits e.g. "item = tempLoopVar_item;" as the body's first statement so the original
        ' variable is updated on each pass. Skipped while reconverting.
        If tempLoopVarNameUsed AndAlso Not _Reconverting Then
            PostTempVariableLines.Add(LoopControlVariable.ToTargetLanguage & " = " & MakeTempLoopVarName() & ";")
        End If
        Return sb.ToString

    End Function

    ''' <summary>
    ''' With ForceDynamic on VS2010 or later, typeName is ignored and "dynamic " is written. Callers
    ''' pass "var " with its own trailing space, but append the space themselves after other type
    ''' names.
    ''' </summary>
    Private Sub AppendType(ByVal s As StringBuilder, ByVal typeName As String)
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso ForceDynamic Then
            s.Append("dynamic ")
        Else
            s.Append(typeName)
        End If
    End Sub


#End Region

#Region "Shared Functions"
    ''' <summary>
    ''' Keeps the last dot-separated segment of the source text, e.g. "Me.item" gives "item";
    ''' LoopControlVariableName does the same on the converted text.
    ''' </summary>
    Private Function LoopControlVariableValue() As String
        'Takes System.Math.Fact and gives you "Fact"
        Dim tokens() As String = Split(LoopControlVariable.Value, ".")
        Return tokens(UBound(tokens))
    End Function

    Private Function LoopControlVariableName() As String
        'Takes System.Math.Fact and gives you "Fact"
        Dim tokens() As String = Split(LoopControlVariable.ToTargetLanguage(), ".")
        Return tokens(UBound(tokens))
    End Function
#End Region

#Region "Private Helper Methods"

    ''' <summary>
    ''' The header and the queued assignment both call this, so both name the same temporary, e.g.
    ''' "tempLoopVar_item".
    ''' </summary>
    Private Function MakeTempLoopVarName() As String
        Dim tokens() As String = Split(LoopControlVariable.ToTargetLanguage(), ".")
        Return "tempLoopVar_" & LoopControlVariableName()
    End Function
#End Region

    ''' <summary>
    ''' The converted header is always followed by an opening brace.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
