''' <summary>
''' Parses a VB Set accessor line and writes it as C#. Parse finds the Set keyword, keeps any tokens
''' before it as modifiers and records the value parameter's name and type, taking the type from the
''' containing PropertyLine when none is written. ToTargetLanguage asks the containing property
''' whether it stays a C# property. If so, only "set" is written; otherwise it writes a void set_
''' method whose parameters are the property's own followed by the value parameter from
''' BuildArgumentString.
''' </summary>
Public NotInheritable Class PropertySetLine
    Inherits PropertyGetOrSetLine

    Public VariableName As VariableNameToken
    Public TypeName As TypeNameToken
    ''' <summary>
    ''' True when no As clause is given; TypeName is then the containing property's type or Nothing.
    ''' </summary>
    Public IsInferredType As Boolean

    Sub New()

    End Sub

    Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get

            If u.LogicalTokenCount < 1 Then
                Return False
            End If

            If u.Tokens.AnyTokenIs(GetType(SetToken)) Then
                Return True
            End If

            Return False

        End Get
    End Property

    Public Overrides Function IsPropertySetLine() As Boolean
        Return True
    End Function


    Protected Overrides Function Parse() As Boolean

        Dim setIndex As Integer = IndexOfFirstTokenType(GetType(SetToken), 0)
        If setIndex = -1 Then Return False

        If setIndex > 0 Then
            Modifiers = New ModifierTokenCollection(Tokens, 0, setIndex - 1)
        End If

        ' A bare Set has no parameter list, so a "value" variable is created with the containing
        ' property's type and a definition pointing at this line.
        If LogicalTokenCount = setIndex + 1 Then
            ' just get value with inferred type

            VariableName = New VariableNameToken(FirstLogicalToken.LogicalLineTokenCollection, 0, "value", False, 0)
            IsInferredType = True
            If ContainingPropertyLine IsNot Nothing Then
                TypeName = CType(ContainingPropertyLine.Type, TypeNameToken)
            End If
            Dim d As New VariableDefinition
            d.Name = VariableName
            d.Type = TypeName
            d.Line = Me
            VariableName.Definition = d

            Return True
        Else
            If Not Tokens.Token(setIndex + 1).IsLeftParenToken Then
                Return False
            End If

            Dim vnamePosition As Integer
            ' For Set(v As T) the name is at +2 and As at +3; for Set(ByVal v As T) the name is at
            ' +3 and As at +4, so the type is at +4 or +5.
            If Not Tokens.Token(setIndex + 2).IsByValToken Then
                VariableName = New VariableNameToken(Tokens.Token(setIndex + 2))
                vnamePosition = setIndex + 2
            Else
                VariableName = New VariableNameToken(Tokens.Token(setIndex + 3))
                vnamePosition = setIndex + 3
            End If

            IsInferredType = False
            Dim finalPosition As Integer
            If Tokens.Token(setIndex + 3).IsAsToken Then

                TypeName = New TypeNameToken(Tokens.Token(setIndex + 4))
                finalPosition = setIndex + 4

            ElseIf setIndex + 4 < TokenCount AndAlso _
                Tokens.Token(setIndex + 4).IsAsToken Then
                ' skip over attribute
                TypeName = New TypeNameToken(Tokens.Token(setIndex + 5))
                finalPosition = setIndex + 5

            Else
                ' Without As, the parameter's type is left to BuildArgumentString, and the
                ' definition spans only the name.
                IsInferredType = True
                TypeName = Nothing
                finalPosition = vnamePosition
            End If

            VariableName.Definition = New VariableDefinition(Me, vnamePosition, finalPosition)
            Return True

        End If

    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String

        Dim p As PropertyLine = ContainingPropertyLine()
        If p Is Nothing Then
            ShouldntGetHere()
            Return ""
        End If

        If p.Modifiers IsNot Nothing Then
            p.Modifiers.ForcePublicIfNoVisibilitySpecified()
        End If

        ' Properties that stay C# properties take a plain set accessor, prefixed by this line's
        ' own modifiers such as private; otherwise the setter becomes a method with the property's
        ' modifiers.
        If p.ShouldConvertToTargetLanguage Then
            If Modifiers IsNot Nothing Then
                Return Modifiers.ToTargetLanguage("") & " set"
            End If
            Return "set"
        End If

        p.ForceSharedIfInModule()

        Dim modifiersText As String = If(p.Modifiers IsNot Nothing, p.Modifiers.ToTargetLanguage(""), "")
        Dim s As New System.Text.StringBuilder

        If modifiersText <> "" Then
            s.Append(modifiersText)
            s.Append(" ")
        End If

        Dim arguments As String = BuildArgumentString(p)
        s.Append("void set_")
        Dim name As String = p.Name.ToTargetLanguage("")
        ' The interface's original name, when present, replaces the property name, and a leading
        ' "@" is dropped from names longer than one character.
        Dim originalName As String = ImplementedInterfaceOriginalName()
        If originalName <> "" Then
            name = originalName
        End If
        If name.Length > 1 Then
            If Left(name, 1) = "@" Then
                name = Mid(name, 2)
            End If
        End If
        s.Append(name)
        s.Append("(")
        s.Append(arguments)
        s.Append(")")

        Return s.ToString

    End Function

    ''' <summary>
    ''' The value parameter is typed from its As clause, else the property's type, else
    ''' TargetObjectClass, with the generic and array suffixes added. The property's parameters come
    ''' first, so Item(i) gives its parameter text, a comma, and then the value parameter.
    ''' </summary>
    Private Function BuildArgumentString(p As PropertyLine) As String

        ' puts all the strings together

        Dim typeString As String

        If Not IsNothing(VariableName) Then
            If IsNothing(TypeName) Then
                If Not IsNothing(p.Type) Then
                    typeString = p.Type.ToTargetLanguage("")
                Else
                    typeString = TargetObjectClass
                End If
            Else
                typeString = TypeName.ToTargetLanguage("")
            End If
            If p.ReturnGenericDefinition IsNot Nothing Then
                typeString += p.ReturnGenericDefinition.ToTargetLanguage("")
            End If
            If p.ArrayDefinition IsNot Nothing Then
                typeString += p.ArrayDefinition.ToTargetLanguage("")
            End If

            typeString += " " + VariableName.ToTargetLanguage("")

        Else

            typeString = TypeName.ToTargetLanguage("")
            If p.ReturnGenericDefinition IsNot Nothing Then
                typeString += p.ReturnGenericDefinition.ToTargetLanguage("")
            End If
            If p.ArrayDefinition IsNot Nothing Then
                typeString += p.ArrayDefinition.ToTargetLanguage("")
            End If

            typeString += " value"

        End If

        ' should have been done when getter was done, but do again to make sure
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
            ' do no allow optional parameters
            p.Arguments.TurnOffAllOptionalParameters()
        End If

        ' With no property parameters, the value parameter is the whole list.
        Dim argumentsString As String = p.Arguments.ToTargetLanguage("")
        Dim result As String
        If argumentsString = "" Then
            result = typeString
        Else
            result = argumentsString + ", " + typeString
        End If

        Return result

    End Function

End Class
