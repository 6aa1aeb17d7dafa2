' Turns a VB Const declaration line into C# constant declarations. It plugs into
' VariableConstantDeclarationLine by naming ConstToken as the defining keyword and by supplying
' factories for the modifier and definition collections, so each declarator becomes a
' ConstantDefinition. The output has one C# declaration per declarator, each prefixed with the
' shared modifier text. Constants without an explicit type are flagged as problems.
Imports System.Text

Public Class ConstantDeclarationLine
    Inherits VariableConstantDeclarationLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property DefiningToken() As Type
        Get
            Return GetType(ConstToken)
        End Get
    End Property

    Public Overrides Function IsConstantDeclarationLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection(
        tokens As TokenCollection,
        startIndex As Integer,
        endIndex As Integer) As ModifierTokenCollection
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function
    Protected Overrides Function CreateDefinitionCollection(line As LogicalLine,
                                                            startIndex As Integer,
                                                            endIndex As Integer) As VariableConstantDefinitionCollection
        Return New ConstantDefinitionCollection(line, startIndex, endIndex)
    End Function
    ''' <summary>
    ''' Const may be the first or the second logical token, which allows one leading modifier, as in
    ''' Private Const. A line such as Private Shared Const, with two modifiers before Const, fails
    ''' this test.
    ''' </summary>
    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 2 Then Return False
            If u.FirstLogicalToken().IsConstToken() OrElse
               u.SecondLogicalToken().IsConstToken() Then
                Return True
            End If
            Return False
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim sb As New StringBuilder
        Dim n As Integer = 0
        Dim modifierText As String = Me.Modifiers.ToTargetLanguage()
        ' A trailing space is added only when there is modifier text, so a line with no modifiers
        ' does not start with a space.
        If modifierText <> "" Then
            modifierText &= " "
        End If

        Dim definition As ConstantDefinition
        ' Example: Const A = 1, B = 2 yields two declarations joined by CRLF, and each one repeats
        ' the modifier text.
        For Each definition In Definitions.Contents
            n += 1
            If n > 1 Then
                sb.Append(vbCrLf)
            End If
            sb.Append(modifierText)
            sb.Append(definition.ToTargetLanguage())
        Next
        Return sb.ToString()
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        For Each cd As ConstantDefinition In Definitions.Contents
            ' Or evaluates both flags. Each untyped or inferred constant gets its own problem,
            ' with its name substituted into the description.
            If cd.IsUntyped Or cd.IsInferredType Then
                InsertLineProblem(Me, ProblemTypes.Untyped_Constant, SubstituteLongDescription(ProblemTypes.Untyped_Constant, cd.Name.Value))
            End If
        Next
    End Sub
End Class
