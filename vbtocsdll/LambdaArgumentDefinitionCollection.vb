''' <summary>
''' Holds a lambda's parameter list, writes it as a C# lambda parameter list, and binds identifiers
''' in the lambda body to those parameters. ToTargetLanguage writes a type only where a concrete one
''' is known. ResolveVariables walks the tokens after the list's closing parenthesis until the
''' parenthesis that encloses the lambda closes.
''' </summary>
Public NotInheritable Class LambdaArgumentDefinitionCollection
    Inherits ArgumentDefinitionCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim ret As New Text.StringBuilder()
        Dim count = 0
        Dim hasType As Boolean = False
        For Each var In Contents
            count += 1
            Dim typeStr As String = ""
            Dim typeName = var.TypeToTargetLanguage()
            ' dynamic, var, object and an empty type all count as "no type", which leaves the
            ' parameter implicitly typed.
            If typeName <> "dynamic" AndAlso typeName <> "var" AndAlso typeName <> "object" AndAlso typeName <> "" Then
                hasType = True
                typeStr = typeName & " "
            End If
            If count = 1 Then
                ret.Append(typeStr)
                ret.Append(var.Name.ToTargetLanguage)
            Else
                ret.Append(", ")
                ret.Append(typeStr)
                ret.Append(var.Name.ToTargetLanguage)
            End If
        Next
        ' Parentheses are added for more than one parameter or for any explicit type; e.g. a lone
        ' untyped x stays "x", while "(a, b)" and "(int x)" are wrapped.
        If ContentsCount() > 1 OrElse hasType Then
            Return "(" & ret.ToString & ")"
        Else
            Return ret.ToString
        End If
    End Function

    Public Sub ResolveVariables()
        Dim lastDef As ArgumentDefinition = [Last]()
        Dim endDefToken As Token = lastDef.Line.Token(lastDef.EndIndex)
        endDefToken = endDefToken.NextLogicalToken
        If endDefToken Is Nothing Then Exit Sub
        ' Resolution runs only when the token right after the last parameter is a right
        ' parenthesis closing the parameter list; otherwise nothing is bound.
        If Not endDefToken.IsRightParenToken Then Exit Sub
        endDefToken = endDefToken.NextLogicalToken
        Dim parenCount = 0
        While Not endDefToken Is Nothing
            If endDefToken.IsLeftParenToken Then
                parenCount += 1
            End If
            If endDefToken.IsRightParenToken Then
                parenCount -= 1
            End If
            ' A right parenthesis that takes the count below zero closes whatever encloses the
            ' lambda, which marks the end of the body.
            If parenCount < 0 Then
                Exit While
            End If
            If endDefToken.IsIdentifierReferenceToken Then
                Dim term As Term = endDefToken.AsIdentifierReferenceToken.FirstTerm
                Dim termUpper As String = term.Term.ToUpper
                ' Only each reference's first term is checked, against parameter names
                ' case-insensitively, and the first matching parameter wins.
                For Each arg As ArgumentDefinition In Contents
                    Dim varName As String = arg.Name.Value.ToUpper
                    If termUpper = varName Then
                        term.Definition = arg.Name
                        term.ResolutionType = ModResolutionTypes.ResolutionType.ARGUMENT
                        Exit For
                    End If
                Next
            End If
            endDefToken = endDefToken.NextLogicalToken
        End While
    End Sub

End Class
