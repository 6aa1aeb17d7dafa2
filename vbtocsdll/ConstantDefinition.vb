' Converts one declarator of a Const statement into a C# constant declaration. It supplies
' ConstantNameToken and ConstantExpressionTokenCollection to the shared VariableConstantDefinition
' parsing and marks the value as required. ToTargetLanguage assembles the attributes, then a const
' keyword or a static readonly form for date values, then the type, the name and the converted
' value. The type comes from the declaration or is guessed from the value's first character.
Imports System.Text

Public Class ConstantDefinition
    Inherits VariableConstantDefinition

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Protected Overrides Function CreateNameToken(t As Token) As VariableConstantNameToken
        Return New ConstantNameToken(t)
    End Function

    Protected Overrides Function CreateValue(tokens As TokenCollection,
                                  startIndex As Integer,
                                  endIndex As Integer) As VariableConstantInitializerTokenCollection
        Return New ConstantExpressionTokenCollection(tokens, startIndex, endIndex, Me)
    End Function

    Protected Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New ConstantExpressionTokenCollection()
    End Function

    ''' <summary>
    ''' True because a VB Const must always be given a value.
    ''' </summary>
    Protected Overrides ReadOnly Property ValueRequired() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim result As New StringBuilder
        If Not IsNothing(Attributes) Then
            result.Append(Attributes.ToTargetLanguage())
        End If

        ' datetime constant have to convert to readonly
        If Value.ContentsCount() = 1 AndAlso Value.Token(0).IsDateToken() Then
            ' A class-level date constant becomes static readonly, since a C# const cannot hold a
            ' DateTime; a date constant inside a routine gets no keyword and is emitted as a plain
            ' local.
            If Not IsNothing(Line) AndAlso Line.ContainingRoutineLine() Is Nothing Then
                result.Append("static readonly ")
            End If
        Else
            ' Other values get the member or the local const keyword, depending on whether a
            ' routine encloses the line.
            If Line.ContainingRoutineLine() Is Nothing Then
                result.Append(TargetConstKeyword & " ")
            Else
                result.Append(TargetLocalConstKeyword & " ")
            End If
        End If

        Dim typeText As String = ""
        If Not IsNothing(Me.Type) Then
            ' Square brackets are removed from the converted type text, so an escaped name such as
            ' [Date] loses its brackets.
            typeText = Replace(CType(Me.Type, IVBConverterObject).ToTargetLanguage(), "[", "")
            typeText = Replace(typeText, "]", "")
        ElseIf Not IsNothing(Value) Then
            ' Without an As clause, the type is guessed from the first character of the converted
            ' value. A double quote gives string, a single quote gives char, a digit gives long,
            ' and anything else leaves the type empty. Example: Const Max = 10 becomes a long
            ' constant.
            Select Case Left(Value.ToTargetLanguage, 1)
                Case """"
                    typeText = "string"

                Case "'"
                    typeText = "char"
                Case Else
                    If IsNumeric(Left(Value.ToTargetLanguage, 1)) Then
                        typeText = "long"
                    End If
            End Select
        End If
        Dim constantValue As String = Value.ToTargetLanguage()
        ' Only int constants pass through ApplyUncheckedSyntax; every value then goes through
        ' ConvertConstant with the chosen type text.
        If typeText = "int" Then
            constantValue = ApplyUncheckedSyntax(Value.ToTargetLanguage())
        End If
        constantValue = ConvertConstant(typeText, constantValue)
        result.Append(typeText)
        If Not IsNothing(ArrayDefinition) Then
            result.Append(ArrayDefinition.ToTargetLanguage)
        End If
        result.Append(" ")
        result.Append(Name.ToTargetLanguage)
        If Not IsNothing(Value) Then
            result.Append(" = ")
            result.Append(constantValue)
        End If
        result.Append(";")
        Return result.ToString()
    End Function
End Class
