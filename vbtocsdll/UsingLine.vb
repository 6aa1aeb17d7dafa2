''' <summary>
''' Logical line for a VB Using statement. Parse passes every token after the Using keyword to
''' UsingDefinitionCollection. ToTargetLanguage emits one nested C# using header with an opening
''' brace per definition, and InsertVBCodeProblems flags untyped or inferred resources when Option
''' Infer is off.
''' </summary>
Public Class UsingLine
    Inherits AggregateLogicalLine

    Public Definitions As UsingDefinitionCollection

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    Public Overrides Function IsUsingLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        ' A lone Using keyword has no resource, so parsing fails.
        If LogicalTokenCount() < 2 Then Return False

        Definitions = New UsingDefinitionCollection(Me, 1, LastLogicalTokenIndex())
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim builder As New System.Text.StringBuilder
        Dim i As Integer = 0

        For Each usingDef As UsingDefinition In Definitions.Contents
            builder.Append("using (" + usingDef.ToTargetLanguage() + ")").Append(vbCrLf)
            ' Every brace except the last is followed by a line break, so the output ends on {
            ' with no newline. Two definitions give using (a), {, using (b), { on separate lines.
            If i = Definitions.ContentsCount - 1 Then
                builder.Append("{")
            Else
                builder.Append("{").Append(vbCrLf)
            End If
            i += 1
        Next

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' The opening braces are already part of the output of ToTargetLanguage.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        If File.OptionInfer = False Then
            For Each def As UsingDefinition In Definitions.Contents
                ' Name() is Nothing for expression resources, but IsUntyped and IsInferredType
                ' both return False for those, so only declarations reach this call.
                If def.IsUntyped() Or def.IsInferredType() Then
                    InsertLineProblem(Me, ModCommon.ProblemTypes.Untyped_Using_Variable, SubstituteLongDescription(ModCommon.ProblemTypes.Untyped_Using_Variable, def.Name().Value))
                End If
            Next
        End If
    End Sub
End Class
