' ConvertToType rewrites the text of an expression into C# source that yields a requested target
' type, given the expression's source type if it is known. Both type names are compared in upper
' case. The code first returns the text unchanged when no conversion is needed, then branches on
' the target type and, inside that, on the source type. Each case picks one of these forms: the
' text as it is, a cast built by CastTo, CastToInt or CastToString, a Parse call, a literal with a
' suffix, or a System.Convert call as the last resort. Any exception goes to HandleException, and
' the function then returns a plain parenthesized cast.
Imports System.Text

Partial Public Module ModMain

    ''' <summary>
    ''' exp is C# expression text and is returned or wrapped, never evaluated. fromType defaults to
    ''' an empty string, which matches no source case, so an unknown source usually ends in the
    ''' System.Convert fallback of its target branch.
    ''' </summary>
    Function ConvertToType(exp As String, toType As String, Optional fromType As String = "") As String
        Try
            ' Nothing is treated as an empty type name, so the upper-case comparisons below never
            ' run on a null string.
            Dim pFromType As String = ""
            If fromType IsNot Nothing Then
                pFromType = fromType.ToUpper
            End If

            Dim pToType As String = ""
            If toType IsNot Nothing Then
                pToType = toType.ToUpper
            End If

            ' Only exactly equal spellings match here, so INT against SYSTEM.INT32 is not caught
            ' yet; the inner source cases handle such aliases. When both names are empty, exp
            ' comes back unchanged.
            If pToType = pFromType Then
                Return exp
            ElseIf pToType = "INT" AndAlso IsIntegerLiteral(exp) Then
                Return exp
            End If

            Select Case pToType
                Case "SYSTEM.STRING", "STRING"
                    If (pFromType = "STRING") OrElse (pFromType = "SYSTEM.STRING") Then
                        Return exp
                    ElseIf IsNumeric(exp) Then
                        ' VB's IsNumeric accepts any numeric text, so 42 becomes "42" and 1.5
                        ' becomes "1.5" as string literals.
                        Return """" & exp & """"
                    ElseIf exp.length = 3 AndAlso Left(exp, 1) = "'" AndAlso Right(exp, 1) = "'" Then
                        Return """" & Mid(exp, 2, 1) & """"
                    ElseIf exp = "null" Then
                        Return exp
                    ElseIf (pFromType = "SYSTEM.OBJECT") Then
                        Return CastToString(exp)
                    ElseIf IsTargetIdentifier(exp) OrElse exp Like "*]" Then
                        Return exp & ".ToString()"
                    End If
                    Return "System.Convert.ToString(" & exp & ")"

                Case "SYSTEM.INT32", "INT", "INT32"

                    Select Case pFromType
                        ' These source types convert implicitly to int in C#, so no wrapper is
                        ' needed.
                        Case "INT", "INT32", "SYSTEM.INT32", "SBYTE", "SYSTEM.SBYTE", "BYTE", "SYSTEM.BYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "SYSTEM.UINT16", "CHAR", "SYSTEM.CHAR"
                            Return exp
                        Case "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE"
                            ' Convert.ToInt32 on a floating value rounds to the nearest integer
                            ' rather than truncating as a cast would.
                            Return "System.Convert.ToInt32(" & exp.trim() & ")"
                        Case "DECIMAL", "SYSTEM.DECIMAL"
                            ' If CSharpDecimalMatch accepts the trimmed text and all but its last
                            ' character is an integer literal, only that suffix is dropped. For
                            ' example, 5M would give 5 if the match accepts it.
                            If CSharpDecimalMatch(exp.trim) AndAlso IsIntegerLiteral(Left(exp.Trim, exp.Trim.Length - 1)) Then
                                Return Left(exp.Trim, exp.Trim.Length - 1)
                            Else
                                Return CastToInt(exp.trim)
                            End If
                        ' Wider integral sources, and the DirectInput offset type, are narrowed
                        ' through CastToInt.
                        Case "UINT", "SYSTEM.UINT32", "LONG", "SYSTEM.INT64", "ULONG", "SYSTEM.UINT64", "MICROSOFT.DIRECTX.DIRECTINPUT.MOUSEOFFSET"
                            Return CastToInt(exp)
                        Case "STRING", "SYSTEM.STRING"
                            Return "int.Parse(" & exp.trim() & ")"
                        Case Else
                            ' Any source type ending in .WINDOWSTYLES is cast. Other unlisted
                            ' sources reach Convert.ToInt32 below.
                            If pFromType Like "*.WINDOWSTYLES" Then
                                Return CastToInt(exp)

                            End If
                    End Select
                    Return "System.Convert.ToInt32(" & exp.trim() & ")"

                Case "SYSTEM.BOOLEAN", "BOOLEAN", "BOOL"
                    ' The literal texts 1 and 0 map to true and false before the source type is
                    ' looked at, whatever that type is.
                    If exp = "1" Then
                        Return "true"
                    ElseIf exp = "0" Then
                        Return "false"
                    ElseIf (pFromType = "BOOL") OrElse (pFromType = "BOOLEAN") OrElse (pFromType = "SYSTEM.BOOLEAN") Then
                        Return exp
                    ElseIf (pFromType = "STRING") OrElse (pFromType = "SYSTEM.STRING") Then
                        ' bool.Parse accepts only the text of True or False, unlike
                        ' Convert.ToBoolean.
                        Return "bool.Parse(" & exp.trim() & ")"
                    End If
                    Return "System.Convert.ToBoolean(" & exp.trim() & ")"

                Case "SYSTEM.BYTE", "BYTE"
                    If (pFromType = "BYTE") OrElse (pFromType = "SYSTEM.BYTE") Then
                        Return exp
                    Else
                        Select Case pFromType
                            ' Every numeric source, even sbyte, needs an explicit cast, because C#
                            ' has no implicit conversion to byte.
                            Case "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "UINT16", "SYSTEM.UINT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64", "CHAR", "SYSTEM.CHAR", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                                Return CastTo(exp, "byte")
                            Case "STRING", "SYSTEM.STRING"
                                Return "byte.Parse(" & exp & ")"
                        End Select
                        ' Reached only for source types listed in neither case, including an empty
                        ' fromType.
                        Return "System.Convert.ToByte(" & exp & ")"
                    End If


                Case "SBYTE", "SYSTEM.SBYTE"
                    If pFromType = "SBYTE" OrElse pFromType = "SYSTEM.SBYTE" Then
                        Return exp
                    Else
                        Select Case pFromType
                            ' As with byte, every other numeric source needs an explicit cast to
                            ' sbyte.
                            Case "BYTE", "SYSTEM.BYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "UINT16", "SYSTEM.UINT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64", "CHAR", "SYSTEM.CHAR", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                                Return CastTo(exp, "sbyte")
                            Case "STRING", "SYSTEM.STRING"
                                Return "sbyte.Parse(" & exp & ")"
                        End Select
                        Return "System.Convert.ToSByte(" & exp & ")"

                    End If



                Case "CHAR", "SYSTEM.CHAR"

                    'char m = '3';
                    If IsNumeric(exp) AndAlso exp.Length = 1 Then
                        ' A one-character number becomes a character literal of its text, so 3 gives '3' (the
                        ' digit character), not (char)3.
                        Return "'" & exp & "'"
                    ElseIf exp.length = 3 AndAlso Left(exp, 1) = """" AndAlso Right(exp, 1) = """" Then
                        Return "'" & Mid(exp, 2, 1) & "'"
                    Else
                        ' Numeric text longer than one character, such as 65 from an INT source,
                        ' lands here and becomes a cast through CastTo, giving the code point
                        ' rather than digit characters.
                        Select Case pFromType
                            Case "CHAR", "SYSTEM.CHAR"
                                Return exp
                            Case "BYTE", "SYSTEM.BYTE", "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "UINT16", "SYSTEM.UINT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                                Return CastTo(exp, "char")
                            Case "STRING", "SYSTEM.STRING"
                                Return "char.Parse(" & exp & ")"
                        End Select
                    End If
                    ' Reached for source types matched by no case above.
                    Return "System.Convert.ToChar(" & exp & ")"

                ' A CHAR* target is handled like a char array.
                Case "SYSTEM.CHAR[]", "CHAR[]", "CHAR*"
                    Select Case pFromType
                        Case "CHAR[]", "SYSTEM.CHAR[]"
                            Return exp
                        Case "STRING", "SYSTEM.STRING"
                            Return exp & ".ToCharArray()"
                        Case "CHAR", "SYSTEM.CHAR"
                            ' A single char is widened to a one-element array by going through its
                            ' string form.
                            Return exp & ".ToString().ToCharArray()"
                        Case "OBJECT", "SYSTEM.OBJECT"
                            Return CastTo(exp, "char []")
                    End Select
                    ' Unlike the other branches, an unmatched source returns the text unchanged
                    ' instead of calling System.Convert.
                    Return exp

                Case "SYSTEM.DATETIME", "DATETIME"
                    If (pFromType = "DATETIME") OrElse (pFromType = "SYSTEM.DATETIME") Then
                        Return exp
                    ElseIf (pFromType = "STRING") OrElse (pFromType = "SYSTEM.STRING") Then
                        ' DateTime.Parse uses the current culture's date format.
                        Return "DateTime.Parse(" & exp & ")"
                    End If
                    Return "System.Convert.ToDateTime(" & exp & ")"

                Case "SYSTEM.DECIMAL", "DECIMAL"
                    Select Case pFromType
                        ' Integral types convert implicitly to decimal in C#, so they pass
                        ' through.
                        Case "DECIMAL", "SYSTEM.DECIMAL", "BYTE", "SYSTEM.BYTE", "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "UINT16", "SYSTEM.UINT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64"
                            Return exp
                        Case "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE"
                            ' Text already ending in an upper-case M over a numeric body, such as
                            ' 1.5M, is kept. A lower-case m suffix does not match this test.
                            If (exp.length > 1) AndAlso (Right(exp, 1) = "M") AndAlso IsNumeric(Left(exp, exp.length - 1)) Then
                                Return exp
                            Else
                                ' C# has no implicit conversion from a double literal to decimal,
                                ' so 2.5 becomes 2.5M. Numeric text without a dot, or any other
                                ' expression, is cast instead.
                                If (InStr(exp, ".") > 0) AndAlso IsNumeric(exp) Then
                                    Return exp & "M"
                                Else
                                    Return CastTo(exp, "decimal")
                                End If
                            End If
                        Case "STRING", "SYSTEM.STRING"
                            Return "decimal.Parse(" & exp & ")"
                    End Select
                    Return "System.Convert.ToDecimal(" & exp & ")"

                Case "SYSTEM.SINGLE", "SINGLE", "FLOAT"

                    Select Case pFromType
                        ' These sources convert implicitly to float in C#, so they are returned
                        ' unchanged.
                        Case "BYTE", "SYSTEM.BYTE", "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "UINT16", "SYSTEM.UINT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "ULONG", "UINT64", "SYSTEM.UINT64", "CHAR", "SYSTEM.CHAR", "FLOAT", "SINGLE", "SYSTEM.SINGLE"
                            Return exp
                        Case "LONG", "INT64", "SYSTEM.INT64", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                            ' Any decimal or double literal suffix is removed first so that an F
                            ' suffix can replace it. For example, 2.5M becomes 2.5 and then 2.5F.
                            If CSharpDecimalMatch(exp) OrElse CSharpDoubleMatch(exp) Then
                                exp = Left(exp, exp.Length - 1)
                            End If
                            If (InStr(exp, ".") > 0) AndAlso IsNumeric(exp) Then
                                Return exp & "F"
                            End If
                            ' Text without a dot, such as 3 after stripping 3D, is cast instead of
                            ' suffixed.
                            Return CastTo(exp, "float")
                        Case "STRING", "SYSTEM.STRING"
                            Return "float.Parse(" & exp & ")"
                    End Select
                    Return "System.Convert.ToSingle(" & exp & ")"

                Case "SYSTEM.DOUBLE", "DOUBLE"
                    Select Case pFromType
                        ' These sources convert implicitly to double in C#.
                        Case "BYTE", "SYSTEM.BYTE", "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "UINT16", "SYSTEM.UINT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64", "CHAR", "SYSTEM.CHAR", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE"
                            Return exp
                        Case "DECIMAL", "SYSTEM.DECIMAL"
                            ' A decimal literal loses its suffix and becomes a double literal, so
                            ' 1.5M gives 1.5. Any other decimal expression is cast.
                            If CSharpDecimalMatch(exp) Then
                                exp = Left(exp, exp.Length - 1)
                                Return exp
                            End If

                            Return CastTo(exp, "double")
                        Case "STRING", "SYSTEM.STRING"
                            Return "double.Parse(" & exp & ")"
                        ' A nullable double source is unwrapped with .Value. Complex expressions
                        ' are parenthesized first so that a + b becomes (a + b).Value rather than
                        ' binding .Value to b.
                        Case "DOUBLE?", "SYSTEM.DOUBLE?"
                            If IsComplexExpression(exp) Then
                                Return "(" & exp & ").Value"
                            Else
                                Return exp & ".Value"
                            End If

                    End Select
                    Return "System.Convert.ToDouble(" & exp & ")"

                Case "SYSTEM.INT16", "INT16", "SHORT"

                    Select Case pFromType
                        Case "BYTE", "SYSTEM.BYTE", "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16"
                            Return exp
                        ' The MsgBoxResult enum also needs an explicit cast to short.
                        Case "USHORT", "UINT16", "SYSTEM.UINT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64", "CHAR", "SYSTEM.CHAR", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL", "MICROSOFT.VISUALBASIC.MSGBOXRESULT"
                            Return CastTo(exp, "short")
                        Case "STRING", "SYSTEM.STRING"
                            Return "short.Parse(" & exp & ")"
                    End Select
                    Return "System.Convert.ToInt16(" & exp & ")"



                Case "SYSTEM.INT64", "LONG", "INT64"
                    Select Case pFromType
                        ' These sources widen implicitly to long in C#, so they are returned
                        ' unchanged.
                        Case "INT", "INT32", "SYSTEM.INT32", "SBYTE", "SYSTEM.SBYTE", "BYTE", "SYSTEM.BYTE", "SHORT", "INT16", "SYSTEM.INT16", "USHORT", "SYSTEM.UINT16", "UINT", "SYSTEM.UINT32", "LONG", "SYSTEM.INT64", "CHAR", "SYSTEM.CHAR"
                            Return exp
                        ' ulong and all floating or decimal sources need an explicit cast to long.
                        Case "ULONG", "SYSTEM.UINT64", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                            Return CastTo(exp, "long")
                        Case "STRING", "SYSTEM.STRING"
                            Return "long.Parse(" & exp & ")"
                    End Select
                    Return "System.Convert.ToInt64(" & exp & ")"


                Case "SYSTEM.UINT16", "USHORT", "UINT16"
                    Select Case pFromType
                        ' Only byte, char and ushort sources widen implicitly to ushort.
                        Case "USHORT", "UINT16", "SYSTEM.UINT16", "BYTE", "SYSTEM.BYTE", "CHAR", "SYSTEM.CHAR"
                            Return exp
                        Case "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "INT", "INT32", "SYSTEM.INT32", "UINT", "UINT32", "SYSTEM.UINT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                            Return CastTo(exp, "ushort")
                        Case "STRING", "SYSTEM.STRING"
                            Return "ushort.Parse(" & exp & ")"
                    End Select
                    Return "System.Convert.ToUInt16(" & exp & ")"


                Case "UINT", "SYSTEM.UINT32", "UINT32"

                    Select Case pFromType
                        ' Unsigned sources no wider than uint, and char, widen implicitly to uint
                        ' in C#.
                        Case "UINT", "UINT32", "SYSTEM.UINT32", "USHORT", "UINT16", "SYSTEM.UINT16", "BYTE", "SYSTEM.BYTE", "CHAR", "SYSTEM.CHAR"
                            Return exp
                        Case "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "INT", "INT32", "SYSTEM.INT32", "LONG", "INT64", "SYSTEM.INT64", "ULONG", "UINT64", "SYSTEM.UINT64", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                            Return CastTo(exp, "uint")
                        Case "STRING", "SYSTEM.STRING"
                            Return "uint.Parse(" & exp & ")"
                    End Select
                    Return "System.Convert.ToUInt32(" & exp & ")"


                Case "SYSTEM.UINT64", "ULONG", "UINT64"

                    Select Case pFromType
                        ' Unsigned sources and char widen implicitly to ulong. Every signed or
                        ' floating source is cast.
                        Case "UINT", "UINT32", "SYSTEM.UINT32", "USHORT", "UINT16", "SYSTEM.UINT16", "BYTE", "SYSTEM.BYTE", "ULONG", "UINT64", "SYSTEM.UINT64", "CHAR", "SYSTEM.CHAR"
                            Return exp
                        Case "SBYTE", "SYSTEM.SBYTE", "SHORT", "INT16", "SYSTEM.INT16", "INT", "INT32", "SYSTEM.INT32", "LONG", "INT64", "SYSTEM.INT64", "FLOAT", "SINGLE", "SYSTEM.SINGLE", "DOUBLE", "SYSTEM.DOUBLE", "DECIMAL", "SYSTEM.DECIMAL"
                            Return CastTo(exp, "ulong")
                        Case "STRING", "SYSTEM.STRING"
                            Return "ulong.Parse(" & exp & ")"
                    End Select
                    Return "System.Convert.ToUInt64(" & exp & ")"

                Case "MICROSOFT.VISUALBASIC.MSGBOXSTYLE"
                    ' The cast is applied whatever the source type, with exp parenthesized so the
                    ' cast covers the whole expression.
                    Return "(Microsoft.VisualBasic.MsgBoxStyle) (" & exp & ")"

                Case "SYSTEM.WINDOWS.FORMS.LISTVIEWITEM.LISTVIEWSUBITEM"
                    ' Any source gets .ToString() for this target.
                    Return exp & ".ToString()"

                Case Else
                    ' REF marks a by-reference argument, so the expression is only given the ref
                    ' modifier.
                    If toType.ToUpper = "REF" Then
                        Return "ref " & exp
                    Else
                        ' The original spelling of toType is used because it is emitted into the
                        ' generated code, unlike the upper-case copy used for matching.
                        Return CastTo(exp, toType)
                    End If

            End Select

        Catch ex As Exception
            HandleException(ex)
            ' After an error the fallback is a plain cast, using toType as given.
            Return "(" & toType & ") " & exp
        End Try

    End Function


End Module
