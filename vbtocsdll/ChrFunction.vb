''' <summary>
''' Recognises a Chr or ChrW call whose only argument is an integer literal, and renders it as a
''' char or string expression. Match walks the logical tokens (name, left paren, integer, right
''' paren), then records the name token, the code and whether the wide form was used.
''' ToTargetLanguage reads that recorded state, so it must follow a successful Match. Known control
''' codes can become escape literals; other codes become a cast. Inside a constant declared as
''' String, the result becomes a double-quoted string literal.
''' </summary>
Public NotInheritable Class ChrFunction
    Inherits BuiltInStatement

    ''' <summary>
    ''' The code is held as text; the Number property converts it in both directions.
    ''' </summary>
    Dim m_Number As String
    Dim m_chrToken As IdentifierReferenceToken
    Dim isChrW As Boolean = False

    Property Number As Integer
        Get
            Return CInt(m_Number)
        End Get
        Set(value As Integer)
            m_Number = value
        End Set
    End Property

    Property ChrToken() As IdentifierReferenceToken
        Get
            Return m_chrToken
        End Get
        Set(value As IdentifierReferenceToken)
            m_chrToken = value
        End Set
    End Property

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            Dim t As Token = tc.Token(startPos)
            If Not t.IsIdentifierReferenceToken Then Return False
            ChrToken = t
            Dim s As String = t.Value.ToUpper
            Select Case s
                Case "CHR"
                    isChrW = False
                Case "CHRW"
                    isChrW = True
                Case Else
                    Return False
            End Select
            If (t.NextLogicalToken.IsLeftParenToken _
            AndAlso t.NextLogicalToken.NextLogicalToken.IsIntegerTypeToken _
            AndAlso t.NextLogicalToken.NextLogicalToken.NextLogicalToken.IsRightParenToken) Then
                Dim intToken As IntegerTypeToken = t.NextLogicalToken.NextLogicalToken
                Number = intToken.Value
                If Number < 0 Then Return False
                ' Plain Chr only matches codes 0 to 127, while ChrW accepts any non-negative code.
                If Number >= 128 AndAlso Not isChrW Then Return False
                ' The name, both parentheses and the literal are treated as four consecutive
                ' positions.
                EndingPos = startPos + 3
                Return True
            End If
            Return False
        Catch e As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim result As String
        Dim s As String = ""
        If ApplicationSettings.ConvertChrFunction Then
            Select Case Number
                Case 0
                    s = "'\0'"
                Case 7
                    s = "'\a'"
                Case 8
                    s = "'\b'"
                Case 9
                    s = "'\t'"
                Case 10
                    s = "'\n'"
                Case 11
                    s = "'\v'"
                Case 12
                    s = "'\f'"
                Case 13
                    s = "'\r'"
            End Select

            ' An escape was found, so the cast fallback is skipped; for example, Chr(10) gives
            ' '\n' and Chr(65) gives "(char) 65".
            If s <> "" Then GoTo foo_found
        End If
        s = "(char) " & Number.ToString
foo_found:

        ' Only the first definition's type decides the string form.
        If Me.ChrToken.LogicalLine.IsConstantDeclarationLine then
            Dim cd As ConstantDefinition = (CType(Me.ChrToken.LogicalLine, ConstantDeclarationLine)).Definitions(0)
            Dim s2 As String = Hex(Me.Number)
            If s2.Length = 1 Then
                s2 = "\u000"&  s2
            ElseIf s2.Length = 2 Then
                s2 = "\u00" &  s2
            Else
                s2 = "\u" & s2.PadLeft(4, "0"c)
            End If
            If CType(cd.Type,IVBConverterObject).ToTargetLanguage("").ToUpper = "STRING" Then
                If s like "'\*" Then
                    result = """" &  Replace(s,"'","") &  """"
                Else
                    result = """" &  s2 &  """"
                End If
            Else
                result = s
            End If
        Else
            result = s
        End If
        Return result
    End Function

End Class
