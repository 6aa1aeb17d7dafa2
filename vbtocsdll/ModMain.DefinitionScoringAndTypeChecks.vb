' Ranks how well a candidate definition takes the arguments of a call, and classifies type names.
' ScoreDefinition pairs each argument with a parameter and scores the pair. For numeric pairs, it
' normalizes both names with NumericTypeKey, checks the argument against ScoredNumericTypes, and
' passes them to ScoreNumericConversion. The Is…Type predicates each test one family of type
' names; IsValueType ORs them together, and ScoreDefinition uses IsObjectType for its catch-all
' case. The bestScore argument lets scoring of a weaker candidate stop early.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Reflection
Imports System.Security

Partial Public Module ModMain

#Region "Utility Functions"

    ''' <summary>
    ''' Scores how well an argument of numeric type argTypeStr fits a parameter of type defTypeStr,
    ''' from 3 to 5, higher being better. 5 (EXACT_MATCH) means the same type under any alias. 4 and 3 rank the
    ''' other pairings: INTEGER to LONG scores 4 and INTEGER to SHORT scores 3. Matching is exact,
    ''' so both names must be upper-case and carry no "SYSTEM." prefix.
    ''' </summary>
    Private Function ScoreNumericConversion(ByVal argTypeStr As String, ByVal defTypeStr As String) As Integer
        ' argTypeStr is expected to be one of the ScoredNumericTypes keys, which ScoreDefinition
        ' checks before calling; any other name reaches the final Case Else and scores 4.
        Select Case argTypeStr
            Case "INT", "INT32", "INTEGER"
                Select Case defTypeStr
                    Case "INT", "INT32", "INTEGER"
                        Return EXACT_MATCH
                    ' An integer argument scores 3 against the 16-bit parameter types and 4
                    ' against the 64-bit, unsigned 32-bit and floating or decimal types.
                    Case "INT16", "UINT16", "SHORT", "USHORT"
                        Return 3
                    Case "INT64", "UINT64", "UINT32", "LONG", "ULONG", "SINGLE", "FLOAT", "DOUBLE", "DECIMAL"
                        Return 4
                    Case Else
                        ShouldntGetHere()
                        Return 4
                End Select
            ' A signed 16-bit argument has no separate ranking: every parameter type other than
            ' its own aliases scores 4.
            Case "INT16", "SHORT"
                If defTypeStr = "INT16" OrElse defTypeStr = "SHORT" Then
                    Return EXACT_MATCH
                Else
                    Return 4
                End If
            Case "UINT16", "USHORT"
                ' An unsigned 16-bit argument scores 3 only against the signed 16-bit types and 4
                ' against everything else.
                Select Case defTypeStr
                    Case "UINT16", "USHORT"
                        Return EXACT_MATCH
                    Case "INT16", "SHORT"
                        Return 3
                    Case Else
                        Return 4
                End Select
            ' A DOUBLE argument scores 5 against DOUBLE and 3 against every other parameter type.
            Case "DOUBLE"
                If defTypeStr = "DOUBLE" Then Return EXACT_MATCH
                Return 3
            Case "FLOAT", "SINGLE"
                Select Case defTypeStr
                    Case "FLOAT", "SINGLE"
                        Return EXACT_MATCH
                    ' A single-precision argument scores 3 against integer and decimal parameters
                    ' and 4 against DOUBLE, so DOUBLE is preferred among non-exact matches.
                    Case "INT", "INT32", "INTEGER", "UINT16", "USHORT", "LONG", "DECIMAL", "UINT32", "UINT64", "ULONG", "INT64"
                        Return 3
                    Case "DOUBLE"
                        Return 4
                    Case Else
                        ShouldntGetHere()
                        Return 4
                End Select
            Case "LONG", "INT64"
                ' Example: LONG to DOUBLE scores 4, while LONG to INT or UINT64 falls to Case Else
                ' and scores 3.
                Select Case defTypeStr
                    Case "LONG", "INT64"
                        Return EXACT_MATCH
                    Case "FLOAT", "DOUBLE", "SINGLE", "DECIMAL"
                        Return 4
                    Case Else
                        Return 3
                End Select
            Case "DECIMAL"
                Select Case defTypeStr
                    Case "DECIMAL"
                        Return EXACT_MATCH
                    Case "FLOAT", "DOUBLE", "SINGLE"
                        Return 4
                    Case Else
                        Return 3
                End Select
            Case "UINT", "UINT32"
                ' Example: UINT32 to LONG scores 4 and UINT32 to INT scores 3.
                Select Case defTypeStr
                    Case "UINT", "UINT32"
                        Return EXACT_MATCH
                    Case "FLOAT", "DOUBLE", "SINGLE", "DECIMAL", "UINT64", "LONG"
                        Return 4
                    Case Else
                        Return 3
                End Select
            Case "UINT64", "ULONG"
                Select Case defTypeStr
                    Case "UINT64", "ULONG"
                        Return EXACT_MATCH
                    Case "FLOAT", "DOUBLE", "SINGLE", "DECIMAL"
                        Return 4
                    Case Else
                        Return 3
                End Select
            Case Else
                ShouldntGetHere()
                Return 4
        End Select
    End Function
    ''' <summary>
    ''' Scores how well definition d takes the calling arguments a; the best-scoring overload is
    ''' chosen. 0 means it can't take them: a routine whose parameter count doesn't fit, or an
    ''' argument of a type that fits its parameter in no way. Otherwise 1 for the count, plus for
    ''' each argument 10 for the same type, the ScoreNumericConversion score between numeric
    ''' types, 2 for another compatible type, and 1 when the argument's type is unknown or the
    ''' parameter is object. For an extension method the first parameter is the instance, so the
    ''' arguments start at the second. Scoring stops with 0 once even 10 for every remaining
    ''' argument could not reach bestScore. term, the reference being resolved, is not needed to
    ''' score.
    ''' </summary>
    Public Function ScoreDefinition(ByVal d As IIdentifierDefinition, ByVal a As ArgumentCollection, ByVal bestScore As Integer, ByVal isExtensionMethod As Boolean, ByVal term As Term) As Integer
        ' A missing definition can never be chosen, so it scores 0 rather than throwing.
        If d Is Nothing Then Return 0
        Dim argCount As Integer = 0
        If a IsNot Nothing Then argCount = a.ContentsCount
        ' For an extension method, parameter 0 is the instance, so argument i pairs with parameter
        ' i + 1.
        Dim first As Integer = If(isExtensionMethod, 1, 0)
        Dim defs As ArgumentDefinitionCollection = Nothing
        If d.HasArguments() Then defs = d.Arguments
        ' A definition with no parameters (besides the instance) accepts only an empty argument
        ' list; that match scores the base value of 1.
        If defs Is Nothing OrElse defs.ContentsCount <= first Then
            Return If(argCount = 0, 1, 0)
        End If
        ' The instance parameter counts toward the definition's parameter count, so first is added
        ' to the argument count before the check.
        If Not defs.CompatibleWithCount(argCount + first) Then Return 0

        Dim score As Integer = 1
        For i As Integer = 0 To argCount - 1
            ' The index is clamped to the last parameter, so when CompatibleWithCount accepts more
            ' arguments than parameters, every surplus argument is checked against the last one.
            ' Example: 2 parameters and 4 arguments pair arguments 2 and 3 with parameter 1.
            Dim def As ArgumentDefinition = CType(defs(Math.Min(i + first, defs.ContentsCount - 1)), ArgumentDefinition)
            Dim defType As String = def.TypeToTargetLanguage()
            Dim isGuess As Boolean = False
            Dim argType As String = CType(a(i), CallingArgumentTokenCollection).TypeToTargetType(isGuess)
            ' A ParamArray parameter takes single elements unless one array is passed for it.
            If def.IsParamArray AndAlso defType IsNot Nothing AndAlso defType.EndsWith("[]") AndAlso
                    Not (argType IsNot Nothing AndAlso argType.EndsWith("[]")) Then
                ' Example: a ParamArray of "int[]" given a lone "int" argument is compared as
                ' "int". An argument already ending in "[]" keeps the array type.
                defType = defType.Substring(0, defType.Length - 2).Trim
            End If

            Dim argScore As Integer
            ' Unknown or guessed argument types, and object parameters, score only 1, so a
            ' definition with exact types outranks one that merely tolerates the argument. A
            ' literal string match still earns 10.
            If argType Is Nothing OrElse argType = "" OrElse isGuess OrElse IsObjectType(defType) Then
                argScore = If(argType = defType, 10, 1)
            ElseIf EqualTypes(argType, defType) Then
                argScore = 10
            ElseIf IsNumericType(argType) AndAlso IsNumericType(defType) AndAlso ScoredNumericTypes.Contains(NumericTypeKey(argType)) Then
                argScore = ScoreNumericConversion(NumericTypeKey(argType), NumericTypeKey(defType))
            ElseIf def.CompatibleWithArgType(argType) Then
                argScore = 2
            Else
                ' One argument that fits its parameter in no way rules out the whole definition.
                Return 0
            End If
            score += argScore
            ' Example: bestScore 25 with 3 arguments; after the first scores 2, the total is 3.
            ' Even 10 for each of the other two gives only 23, so the definition is dropped at
            ' once.
            If score + (argCount - 1 - i) * 10 < bestScore Then Return 0
        Next
        Return score
    End Function

    ''' <summary>
    ''' The argument types ScoreNumericConversion knows.
    ''' </summary>
    Private ReadOnly ScoredNumericTypes As New List(Of String) From {
        "INT", "INT32", "INTEGER", "INT16", "SHORT", "UINT16", "USHORT", "DOUBLE", "FLOAT",
        "SINGLE", "LONG", "INT64", "DECIMAL", "UINT", "UINT32", "UINT64", "ULONG"}

    ''' <summary>
    ''' A type name as ScoreNumericConversion compares it: upper case, without "SYSTEM.".
    ''' </summary>
    Private Function NumericTypeKey(ByVal typeStr As String) As String
        ' Expects a non-Nothing name. Example: " System.Int64 " becomes "INT64". Stripping the
        ' 7-character prefix lets both spellings compare equally.
        Dim s As String = typeStr.Trim.ToUpper
        If s.StartsWith("SYSTEM.") Then s = s.Substring(7)
        Return s
    End Function

    ''' <summary>
    ''' Case-sensitive: only "System.String" and "string" match, not "String" or "STRING".
    ''' </summary>
    Public Function IsStringType(ByVal typeStr As String) As Boolean

        Select Case typeStr
            Case "System.String", "string"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Unlike IsStringType, the VB spelling "Boolean" is accepted along with "bool" and
    ''' "System.Boolean".
    ''' </summary>
    Public Function IsBooleanType(ByVal typeStr As String) As Boolean
        Select Case typeStr
            Case "System.Boolean", "bool", "Boolean"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsObjectType(ByVal typeStr As String) As Boolean
        ' Nothing returns False here, which lets ScoreDefinition pass a missing parameter type
        ' without a separate check.
        If typeStr Is Nothing Then Return False
        Select Case typeStr
            Case "System.Object", "object"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDateType(ByVal typeStr As String) As Boolean
        typeStr = typeStr.ToUpper
        ' The length test keeps a bare "SYSTEM." from being stripped to an empty string. Mid is
        ' 1-based, so Mid(typeStr, 8) drops exactly the 7-character prefix. Example:
        ' "System.DateTime" becomes "DATETIME" and returns True.
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        Select Case typeStr
            Case "DATETIME", "DATE"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDecimalType(ByVal typeStr As String) As Boolean
        ' Case-sensitive like IsStringType; "Decimal" does not match, though IsFloatingPointType
        ' accepts it in any case.
        Select Case typeStr
            Case "System.Decimal", "decimal"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsSingleType(ByVal typeStr As String) As Boolean
        typeStr = typeStr.ToUpper
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        Select Case typeStr
            ' "FLOAT" and "SINGLE" are treated as aliases, matching the pairing
            ' ScoreNumericConversion uses.
            Case "FLOAT", "SINGLE"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDoubleType(ByVal typeStr As String) As Boolean
        typeStr = typeStr.ToUpper
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        Select Case typeStr
            Case "DOUBLE"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsFloatingPointType(ByVal typeStr As String) As Boolean
        typeStr = typeStr.ToUpper
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        Select Case typeStr
            ' DECIMAL counts as floating point here, so IsFloatingPointType is wider than
            ' IsSingleType plus IsDoubleType.
            Case "FLOAT", "SINGLE", "DOUBLE", "DECIMAL"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsByteType(ByVal typeStr As String) As Boolean
        typeStr = typeStr.ToUpper
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        Select Case typeStr
            Case "BYTE"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsValueType(ByVal typeStr As String) As Boolean
        ' The checks run in order and the first True wins, so the result is their union. Only
        ' IsIntegerType guards against Nothing, and it runs first.
        If IsIntegerType(typeStr) Then Return True
        If IsBooleanType(typeStr) Then Return True
        If IsDoubleType(typeStr) Then Return True
        If IsCharType(typeStr) Then Return True
        If IsByteType(typeStr) Then Return True
        If IsFloatingPointType(typeStr) Then Return True
        If IsSingleType(typeStr) Then Return True
        If IsDecimalType(typeStr) Then Return True
        If IsDateType(typeStr) Then Return True
        ' String names count as value types here, in the two exact spellings IsStringType accepts.
        If IsStringType(typeStr) Then Return True
        If IsNumericType(typeStr) Then Return True
        Return False
    End Function

    Public Function IsIntegerType(ByVal typeStr As String) As Boolean

        ' Returns False for Nothing before ToUpper, unlike the neighbouring predicates.
        If typeStr Is Nothing Then Return False
        typeStr = typeStr.ToUpper
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        Select Case typeStr
            ' Both signed and unsigned widths from 16 to 64 bits count, under their .NET and
            ' C#-style aliases; BYTE does not.
            Case "INT", "INT16", "INT32", "INT64", "INTEGER", "LONG", "UINT", "UINT16", "UINT32", "UINT64", "SHORT", "USHORT", "ULONG"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsCharType(ByVal typeStr As String) As Boolean
        typeStr = typeStr.ToUpper
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        Select Case typeStr
            Case "CHAR"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDateTimeType(ByVal typeStr As String) As Boolean
        typeStr = typeStr.ToUpper
        If typeStr.Length > 7 Then
            If typeStr.Substring(0, 7) = "SYSTEM." Then
                typeStr = Mid(typeStr, 8)
            End If
        End If
        ' Only "DATETIME" matches, whereas IsDateType also accepts "DATE".
        Select Case typeStr
            Case "DATETIME"
                Return True
            Case Else
                Return False
        End Select
    End Function
#End Region

End Module
