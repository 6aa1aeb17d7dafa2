''' <summary>
''' The tokens after "=" in a variable, constant or argument declaration. A default value made up by
''' the converter (CreateDefaultValue) has no tokens and is held in LiteralValue instead.
''' </summary>
Public Class VariableConstantInitializerTokenCollection
    Inherits StatementTokenCollection

    Public Definition As VariableConstantDefinition

    ''' <summary>
    ''' C# text used in place of the tokens; Nothing when the tokens are to be converted.
    ''' </summary>
    Public LiteralValue As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal definition As VariableConstantDefinition)
        MyBase.New(tokenCollection, startIndex, endIndex)
        Me.Definition = definition
    End Sub

    Public Overrides Function IsVariableConstantInitializerTokenCollection() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If LiteralValue IsNot Nothing Then Return LiteralValue
        Return MyBase.ToTargetLanguage(qualifier)
    End Function

    ''' <summary>
    ''' A made-up default value (LiteralValue) is already of the definition's type.
    ''' </summary>
    Public Overrides Function TypeToTargetType(Optional ByRef isGuess As Boolean = False) As String
        If LiteralValue IsNot Nothing AndAlso Definition IsNot Nothing Then Return Definition.TypeToTargetLanguage()
        Return MyBase.TypeToTargetType(isGuess)
    End Function

    ''' <summary>
    ''' The VB element type of an array literal such as "{1, 2, 3}" (Integer): the type all top-level
    ''' elements share, or Object when they differ or none can be told.
    ''' </summary>
    Public Function ArrayInferredType() As String
        Dim elementType As String = ""
        Dim depth As Integer = 0
        Dim elementStart As Integer = -1
        For i As Integer = 0 To ContentsCount() - 1
            Dim t As Token = Contents(i)
            If t.IsArrayStartToken OrElse t.IsLeftParenToken Then
                depth += 1
                If depth = 1 AndAlso t.IsArrayStartToken Then elementStart = i + 1
            ElseIf t.IsArrayEndToken OrElse t.IsRightParenToken Then
                If depth = 1 AndAlso t.IsArrayEndToken Then
                    If Not MergeElementType(elementType, elementStart, i - 1) Then Return "Object"
                End If
                depth -= 1
            ElseIf t.IsCommaToken AndAlso depth = 1 AndAlso elementStart >= 0 Then
                If Not MergeElementType(elementType, elementStart, i - 1) Then Return "Object"
                elementStart = i + 1
            End If
        Next
        If elementType = "" Then Return "Object"
        Return VBTypeNameFor(elementType)
    End Function

    ''' <summary>
    ''' False when the element's type differs from the ones seen so far or cannot be told.
    ''' </summary>
    Private Function MergeElementType(ByRef elementType As String, ByVal startIndex As Integer, ByVal endIndex As Integer) As Boolean
        If startIndex < 0 OrElse endIndex < startIndex Then Return False
        Dim element As New StatementTokenCollection(Me, startIndex, endIndex)
        Dim isGuess As Boolean = False
        Dim t As String = element.TypeToTargetType(isGuess)
        If t Is Nothing OrElse t = "" OrElse isGuess Then Return False
        If elementType = "" Then
            elementType = t
            Return True
        End If
        Return elementType = t
    End Function

    Private Shared Function VBTypeNameFor(ByVal csType As String) As String
        Select Case csType
            Case "int" : Return "Integer"
            Case "long" : Return "Long"
            Case "short" : Return "Short"
            Case "byte" : Return "Byte"
            Case "string" : Return "String"
            Case "double" : Return "Double"
            Case "float" : Return "Single"
            Case "decimal" : Return "Decimal"
            Case "bool" : Return "Boolean"
            Case "char" : Return "Char"
            Case "object" : Return "Object"
            Case "System.DateTime", "DateTime" : Return "Date"
            Case Else : Return csType
        End Select
    End Function

End Class
