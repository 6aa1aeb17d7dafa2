' Represents a VB floating-point literal and rewrites it as a C# literal. Match decides from the
' raw text whether a token is a floating-point literal. ToTargetLanguage maps VB type characters
' to C# suffixes. AppendSuffix then adds an F or M when the literal feeds a float or decimal,
' judged from the surrounding tokens, the enclosing declaration line or an assigned identifier's
' type. Those checks walk backwards through PrevLogicalToken, so the token must already sit in a
' logical line, and every suffix append is gated by LEC.
Option Explicit On


Public NotInheritable Class FloatingPointToken
    Inherits NumericToken
#Region "New-Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    ''' <summary>
    ''' Chains to the parameterless constructor first, then stores the number in Value, which
    ''' ToTargetLanguage later processes as text.
    ''' </summary>
    Public Sub New(ByVal d As Double)
        Me.New()
        Value = d
    End Sub

    Public Overrides Function IsFloatingPointToken() As Boolean
        Return True
    End Function

#End Region

#Region "New-ValueToken-Constructors"
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

#End Region

#Region "Shared Functions"
#Region "Match"
    ''' <summary>
    ''' Accepts text that, after an optional leading sign, starts with a digit, contains an
    ''' uppercase E or a period, and has no letters other than D, E, F, I, L, R and S. For example
    ''' "-1.5" is checked as "1.5" and passes, "12" fails for lacking E or a period, and "1.5X"
    ''' fails on X. A lone sign returns False before any stripping.
    ''' </summary>
    Default Public Shadows ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            Dim tokenToCheck As String

            If HasLeadingSign(token) Then
                If token.Length = 1 Then
                    Return False
                Else
                    tokenToCheck = Right(token, token.Length - 1)
                End If
            Else
                tokenToCheck = token
            End If

            'If it doesn't start with a digit, then it's not a floating point token
            If Not (IsDigit(Left(tokenToCheck, 1))) Then Return False

            'Rule out all tokens containing invalid characters
            If token.IndexOfAny("E.".ToCharArray) < 0 Then Return False
            For Each c As Char In token.ToCharArray
                If Char.IsLetter(c) AndAlso c <> "D"c AndAlso c <> "E"c AndAlso c <> "F"c AndAlso c <> "I"c AndAlso c <> "L"c AndAlso c <> "R"c AndAlso c <> "S"c Then Return False
            Next

            Return True
        End Get
    End Property
#End Region
#End Region

#Region "IVBConverterObject Implementations"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String

        ' Removes spaces, uppercases, then maps VB type characters to C# ones: "1.5!" becomes
        ' "1.5F", "2.0#" and "2.0R" become "2.0D", and "3.25@" and "3.25D" become "3.25M". The
        ' D-to-M step must run before the R and # steps, or the D they produce for a double would
        ' be turned into M.
        s = Replace(Value, " ", "").ToUpper
        s = Replace(s, "S", "")
        s = Replace(s, "US", "")
        s = Replace(s, "I", "")
        s = Replace(s, "UI", "U")
        s = Replace(s, "%", "")
        s = Replace(s, "&", "")
        s = Replace(s, "!", "F")
        s = Replace(s, "D", "M")
        s = Replace(s, "@", "M")
        s = Replace(s, "R", "D")
        s = Replace(s, "#", "D")

        ' AppendSuffix only acts when the mapped text still ends in a digit; the result then
        ' passes through ConvertToCollectionInitializerFieldType before being returned.
        AppendSuffix(s)
        ConvertToCollectionInitializerFieldType(s)
        Return s
    End Function

#End Region

#Region "Private methods"
    ''' <summary>
    ''' Tries the contexts in a fixed order and returns at the first suffix it adds. The order is: a
    ''' literal already ending in a letter, then an explicit "!" or a Font/SizeF constructor
    ''' argument, then a single-variable declaration typed float, single or decimal, then an element
    ''' of a New Single() {...} or New Decimal() {...} initializer, and finally an assignment to, or
    ''' a For Step for, an identifier of single or decimal type. s is ByRef, so the suffix lands in
    ''' the caller's string.
    ''' </summary>
    Private Sub AppendSuffix(ByRef s As String)
        'Always append F after literals like "1.23!".
        If Char.IsLetter(Right(s, 1).ToCharArray()(0)) Then Return
        ' In this single-line If the colon-joined append and Return both belong to the inner If,
        ' so when LEC is False nothing is added and the later checks still run.
        If IIf(InStr(Me.Value, "!") > 0, True, False) OrElse IsSecondArgOfFontConstructor() OrElse IsArgOfSizeFConstructor() Then If LEC() Then s &= "F" : Return
        Dim ll As LogicalLine = LogicalLine()
        If Not ll Is Nothing Then
            'Try line-based stuff
            Dim assignIndex As Integer = ll.IndexOfFirstTokenType(GetType(EqualsToken))
            ' Only a token at or after the first equals sign of a declaration line is considered,
            ' so only the initializer side of the declaration is matched.
            If assignIndex <> -1 AndAlso ll.IsVariableDeclarationLine AndAlso LogicalLineIndex >= assignIndex Then
                Dim vdl As VariableDeclarationLine = CType(ll, VariableDeclarationLine)
                'Handle var decl lines with 1 var decl only
                If Not vdl Is Nothing AndAlso Not vdl.Definitions Is Nothing AndAlso vdl.Definitions.ContentsCount <= 1 Then
                    Dim vdef As VariableDefinition = Nothing
                    If Not vdl Is Nothing AndAlso Not vdl.Definitions Is Nothing AndAlso vdl.Definitions.ContentsCount > 0 Then
                        vdef = CType(vdl.Definitions(0), VariableDefinition)
                    End If
                    If Not vdef Is Nothing Then
                        Dim t As String = CType(vdef.Type, IVBConverterObject).ToTargetLanguage()
                        t = Replace(t, "[]", "")
                        If t = "float" OrElse t = "single" Then If LEC() Then s &= "F" : Return
                        If t = "decimal" Then If LEC() Then s &= "M" : Return
                    End If
                End If
            End If

            'Try other exprs
            Dim t1 As Token = Me.PrevLogicalToken
            If Not t1 Is Nothing Then
                t1 = Me.PrevLogicalToken
                'Handle field init in coll/obj initializers with opt new
                If t1.IsCommaToken OrElse t1.IsArrayStartToken Then
                    Dim arrayDepth As Integer = 0
                    Dim parenDepth As Integer = 0
                    Do Until t1 Is Nothing
                        If t1.IsLeftParenToken Then parenDepth += 1
                        If t1.IsRightParenToken Then parenDepth -= 1
                        If t1.IsArrayStartToken Then arrayDepth += 1
                        If t1.IsArrayEndToken Then arrayDepth -= 1
                        If t1.IsArrayStartToken AndAlso arrayDepth = 1 _
                        AndAlso parenDepth = 0 Then
                            t1 = t1.PrevLogicalToken
                            'Exit if we don't have our opening set of parens
                            If t1 Is Nothing OrElse Not t1.IsRightParenToken Then Exit Do
                            t1 = t1.PrevLogicalToken
                            'Exit if we don't have our closing paren
                            If t1 Is Nothing OrElse Not t1.IsLeftParenToken Then Exit Do
                            'Grab var name
                            Dim localt As Token = t1.PrevLogicalToken
                            If localt Is Nothing OrElse localt.PrevLogicalToken Is Nothing OrElse Not localt.PrevLogicalToken.IsNewToken Then Exit Do
                            Dim ts = localt.Value.ToUpper
                            ' SINGLE, SYSTEM.SINGLE and FLOAT lead to F, DECIMAL and
                            ' SYSTEM.DECIMAL jump to the M append, and any other element type ends
                            ' the walk with no suffix.
                            If ts <> "SINGLE" AndAlso ts <> "SYSTEM.SINGLE" AndAlso ts <> "FLOAT" Then
                                If ts = "DECIMAL" OrElse ts = "SYSTEM.DECIMAL" Then GoTo AppendM
                                'This is not a single, can't be//shouldn't be UI
                                Exit Do
                            End If
                            If LEC() Then
                                s &= "F"
                                Return
                            End If
AppendM:
                            If LEC() Then
                                s &= "M"
                                Return
                            End If
                        End If
                        t1 = t1.PrevLogicalToken
                    Loop
                End If

                ' Only a literal followed by nothing, a closing parenthesis or a comma is checked
                ' further. t2 is then taken two tokens back, so t2.NextLogicalToken is the token
                ' directly before the literal.
                Dim t2 As Token = PrevLogicalToken()
                Dim n As Token = NextLogicalToken()
                'Handle obj inits with no new, args, etc
                If t2 Is Nothing OrElse (Not n Is Nothing AndAlso (Not n.IsRightParenToken) AndAlso (Not n.IsCommaToken)) Then Return
                t2 = t2.PrevLogicalToken
                If t2 Is Nothing Then Return
                'Handle obj inits with no new
                If t2.IsIdentifierReferenceToken AndAlso t2.NextLogicalToken.IsAssignmentToken Then
                    Dim idef As IIdentifierDefinition = CType(t2, IdentifierReferenceToken).Definition
                    If Not idef Is Nothing AndAlso Not idef.Type Is Nothing Then
                        Dim ts = CType(idef.Type, IVBConverterObject).ToTargetLanguage.ToUpper
                        If ts <> "SINGLE" AndAlso ts <> "SYSTEM.SINGLE" AndAlso ts <> "FLOAT" Then
                            If ts = "DECIMAL" OrElse ts = "SYSTEM.DECIMAL" Then GoTo AppendM2
                            Return
                        End If
                        If LEC() Then
                            s &= "F"
                            Return
                        End If
AppendM2:
                        If LEC() Then
                            s &= "M"
                        End If
                    End If
                    'Handle for loops with missing dec type
                ElseIf t2.NextLogicalToken.IsStepToken Then
                    Dim ldef As IdentifierReferenceToken = CType(t2.LogicalLine, ForLine).LoopControlVariable
                    If Not ldef Is Nothing AndAlso Not ldef.Definition Is Nothing Then
                        Dim idef As IIdentifierDefinition = ldef.Definition
                        If Not idef Is Nothing AndAlso Not idef.Type Is Nothing Then
                            Dim ts = CType(idef.Type, IVBConverterObject).ToTargetLanguage.ToUpper
                            If ts <> "SINGLE" AndAlso ts <> "SYSTEM.SINGLE" AndAlso ts <> "FLOAT" Then
                                If ts = "DECIMAL" OrElse ts = "SYSTEM.DECIMAL" Then GoTo AppendM3
                                Return
                            End If
                            If LEC() Then
                                s &= "F"
                                Return
                            End If
AppendM3:
                            If LEC() Then
                                s &= "M"
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recognizes the size argument in New Font("Arial", 12) or New System.Drawing.Font("Arial",
    ''' 12). It walks back through exactly a comma, a string literal, an opening parenthesis, the
    ''' type name and New; any other token in those slots returns False.
    ''' </summary>
    Private Function IsSecondArgOfFontConstructor() As Boolean
        Dim t As Token = PrevLogicalToken()
        If t Is Nothing Then Return False
        If Not t.IsCommaToken Then Return False
        t = t.PrevLogicalToken()
        If t Is Nothing Then Return False
        If Not t.IsStringToken Then Return False
        t = t.PrevLogicalToken()
        If t Is Nothing Then Return False
        If Not t.IsLeftParenToken Then Return False
        t = t.PrevLogicalToken()
        If t Is Nothing Then Return False
        If Not t.IsIdentifierReferenceToken Then Return False
        If t.Value <> "System.Drawing.Font" AndAlso t.Value <> "Font" Then Return False
        t = t.PrevLogicalToken()
        If t Is Nothing Then Return False
        If Not t.IsNewToken Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Recognizes either argument of New System.Drawing.SizeF(w, h). A first argument sits right
    ''' after the opening parenthesis. A second one is preceded by a comma plus exactly one token,
    ''' so a multi-token first argument does not match. Only the fully qualified type name is
    ''' compared.
    ''' </summary>
    Private Function IsArgOfSizeFConstructor() As Boolean
        Dim t As Token = PrevLogicalToken
        If t Is Nothing Then Return False
        If t.IsCommaToken Then
            t = t.PrevLogicalToken
            If t Is Nothing Then Return False
            t = t.PrevLogicalToken
            If t Is Nothing Then Return False
        End If
        If Not t.IsLeftParenToken Then Return False
        t = t.PrevLogicalToken
        If t Is Nothing Then Return False
        If t.Value <> "System.Drawing.SizeF" Then Return False
        t = t.PrevLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsNewToken Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The licence gate on the literal suffixes: a suffix is added only while the program is
    ''' registered; a trial leaves the literal for the compiler-error fixes.
    ''' </summary>
    Private Function LEC() As Boolean
        Return Not ModCommon.IsTrialVersion
    End Function

#End Region

#Region "IsFloat IsDouble"
    ''' <summary>
    ''' Looks only at the last character of Value, in either case, so "1.5F" and "1.5f" both return
    ''' True.
    ''' </summary>
    Public Function IsFloat() As Boolean
        If Right(Value, 1).ToUpper = "F" Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Every literal not ending in F counts as a double here, including decimal-suffixed ones.
    ''' </summary>
    Public Function IsDouble() As Boolean
        Return Not IsFloat()
    End Function
#End Region


#Region "Definition"
    ''' <summary>
    ''' Reports System.Double as the type whatever suffix the literal carries.
    ''' </summary>
    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(System.Double))
    End Function
#End Region

End Class
