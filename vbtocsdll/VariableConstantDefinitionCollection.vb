''' <summary>
''' The comma-separated declarations of one line or argument list, such as "a As Integer, b, c = 3",
''' each made into a definition by the subclass's AddDefinition.
''' </summary>
Public MustInherit Class VariableConstantDefinitionCollection
    Inherits VBConverterObject

    Public Contents() As VariableConstantDefinition

    Protected Sub New()
        ReDim Contents(-1)
    End Sub

    ''' <summary>
    ''' Splits tokens startIndex..endIndex at the commas that are not inside parentheses, braces or
    ''' an attribute, and hands each part to AddDefinition with its 1-based number.
    ''' </summary>
    Protected Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Me.New()
        If line Is Nothing OrElse endIndex < startIndex Then Return
        Dim depth As Integer = 0
        Dim partStart As Integer = startIndex
        Dim argNbr As Integer = 0
        For i As Integer = startIndex To endIndex
            Dim t As Token = line.Tokens.Token(i)
            If t Is Nothing Then Continue For
            If t.IsLeftParenToken OrElse t.IsArrayStartToken OrElse t.IsAttributeStartToken Then
                depth += 1
            ElseIf t.IsRightParenToken OrElse t.IsArrayEndToken OrElse t.IsAttributeEndToken Then
                depth -= 1
            ElseIf t.IsCommaToken AndAlso depth = 0 Then
                If i > partStart Then
                    argNbr += 1
                    AddDefinition(line, partStart, i - 1, argNbr)
                End If
                partStart = i + 1
            End If
        Next
        If partStart <= endIndex Then
            argNbr += 1
            AddDefinition(line, partStart, endIndex, argNbr)
        End If
    End Sub

    Protected MustOverride Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal argNbr As Integer)

    Default Public ReadOnly Property Item(ByVal i As Integer) As VariableConstantDefinition
        Get
            Return Contents(i)
        End Get
    End Property

    Public Function ContentsCount() As Integer
        Return Contents.Length
    End Function

    Public Sub Add(ByVal definition As VariableConstantDefinition)
        If definition Is Nothing Then Return
        ReDim Preserve Contents(Contents.Length)
        Contents(Contents.Length - 1) = definition
    End Sub

    Public Function [First]() As VariableConstantDefinition
        If Contents.Length = 0 Then Return Nothing
        Return Contents(0)
    End Function

    Public Function [Last]() As VariableConstantDefinition
        If Contents.Length = 0 Then Return Nothing
        Return Contents(Contents.Length - 1)
    End Function

    ''' <summary>
    ''' Drops the first definition, as for the extension-method "Me" parameter.
    ''' </summary>
    Public Sub RemoveFirstDefinition()
        If Contents.Length = 0 Then Return
        Dim rest(Contents.Length - 2) As VariableConstantDefinition
        Array.Copy(Contents, 1, rest, 0, rest.Length)
        Contents = rest
    End Sub

    ''' <summary>
    ''' The definitions in C#, separated by ", ".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim parts As New List(Of String)
        For Each d As VariableConstantDefinition In Contents
            parts.Add(d.ToTargetLanguage(qualifier))
        Next
        Return String.Join(", ", parts)
    End Function

End Class
