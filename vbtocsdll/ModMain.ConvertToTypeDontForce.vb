' Rewrites an expression already in the target language so that a value of fromType can be used
' where toType is expected, and returns the new expression text. A null literal aimed at a value
' type is first replaced by a default value. An ordered ElseIf chain then handles equal or alias
' type names, int hex literals, lambdas, enums, external subclass pairs, arrays and a few
' namespace pairs. Every other pair falls into a Select Case on toType, then on fromType, which
' hands the work to ConvertToType, CastTo or CastToInt. Because the first matching branch wins,
' the order of the branches decides the output, and an unmatched pair returns exp unchanged.
Partial Public Module ModMain

    ''' <summary>
    ''' exp is expression text, and toType and fromType may be keywords such as "int" or qualified
    ''' names such as "System.Int32", which most branches accept as equals. ft and tt are optional
    ''' definitions of the source and the target, and several branches run only when both are
    ''' present.
    ''' </summary>
    Public Function ConvertToTypeDontForce(ByVal exp As String, _
    ByVal toType As String, _
    ByVal fromType As String, _
    Optional ByVal ft As IIdentifierDefinition = Nothing, _
    Optional ByVal tt As IIdentifierDefinition = Nothing) As String
        ' Every branch below either returns at once or assigns dest, so this empty start value is
        ' never returned.
        Dim dest As String = ""
        ' Only a null headed for a value type is rewritten here, because C# cannot assign null to
        ' one. Any other null drops into the normal chain below, where for example toType =
        ' fromType returns "null" itself.
        If exp = "null" Then
            If Not tt Is Nothing Then
                ' With a target definition, its Type decides whether the target is a value type;
                ' without one, the ElseIf below checks only the toType name.
                If Not tt.Type Is Nothing Then
                    Dim Ext As ExternalType = Nothing
                    ' A type name token that is not a class name token is resolved through its
                    ' Definition, while a Type that is itself an external object is used directly
                    ' in the ElseIf below.
                    If tt.Type.IsTypeNameToken AndAlso Not tt.Type.IsClassNameToken Then
                        Dim TNT As TypeNameToken = tt.Type
                        If Not TNT.Definition Is Nothing AndAlso TNT.Definition.IsExternalObject AndAlso DirectCast(TNT.Definition, ExternalObject).IsExternalType Then
                            Ext = DirectCast(TNT.Definition, ExternalType)
                        ElseIf Not TNT.Definition Is Nothing AndAlso TNT.Definition.IsStruct Then
                            ' A struct defined in the translated code gets default(T) when
                            ' CurrentProject has IsVS2005OrGreater set, and the new T() form
                            ' otherwise, including when there is no project.
                            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                                Return "default(" & TNT.ToTargetLanguage("") & ")"
                            Else
                                Return "new " & TNT.ToTargetLanguage("") & "()"
                            End If
                        End If
                    ElseIf tt.Type.IsExternalObject AndAlso DirectCast(tt.Type, ExternalObject).IsExternalType Then
                        Ext = DirectCast(tt.Type, ExternalType)
                    End If

                    ' An external type gets a default value only when its m_Type is a value type;
                    ' a reference type keeps the null literal and goes on down the chain.
                    If Not Ext Is Nothing AndAlso Not Ext.m_Type Is Nothing AndAlso Ext.m_Type.IsValueType Then
                        Return DefaultValueForType(toType, Nothing, tt)
                    End If
                End If
            ElseIf IsValueType(toType) Then
                ' Without tt, DefaultValueForType gets no definition and works from the toType
                ' name alone.
                Return DefaultValueForType(toType, Nothing, Nothing)
            End If
        End If
        If toType = fromType Then
            dest = exp
        ElseIf toType = "string" AndAlso fromType = "System.String" OrElse fromType = "string" AndAlso toType = "System.String" Then
            dest = exp
        ElseIf toType = "int" AndAlso fromType = "System.Int32" OrElse fromType = "int" AndAlso toType = "System.Int32" Then

            ' A hex literal of ten characters whose first hex digit is 8 through F, such as 0x80000000
            ' (2147483648), is above int.MaxValue (2147483647), so C# types it as uint;
            ' unchecked((int) ...) lets it compile as the negative int.
            If exp.Length = 10 AndAlso exp Like "0x[89A-Fa-f]*" Then
                dest = "unchecked((int) " & exp & ")"
            ElseIf exp Like "*U" AndAlso exp.Length > 1 AndAlso IsNumericLiteral(Left(exp, (exp.Length - 1))) Then
                dest = CastToInt(exp)
            Else
                dest = exp
            End If
        ElseIf toType = "" OrElse fromType = "" Then
            dest = exp
        ElseIf SearchTargetLineFor(exp, "=>", 1) > 0 AndAlso Not (Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso exp Like "() =>*" AndAlso toType = "System.Delegate") Then
            dest = exp
        ElseIf Not ft Is Nothing AndAlso Not tt Is Nothing AndAlso tt.IsEnum AndAlso IsIntegerType(fromType) Then
            dest = CastTo(exp, toType)
        ElseIf Not ft Is Nothing AndAlso Not tt Is Nothing AndAlso ft.IsEnum AndAlso IsNumericType(toType) Then
            dest = CastTo(exp, toType)
        ElseIf fromType <> toType AndAlso Not ft Is Nothing AndAlso Not tt Is Nothing AndAlso Not tt.Type Is Nothing AndAlso tt.Type.IsExternalObject AndAlso Not ft.Type Is Nothing AndAlso ft.Type.IsExternalObject AndAlso Not IsObjectType(fromType) AndAlso Not IsObjectType(ft.Type.FullName) AndAlso toType <> "var" AndAlso DirectCast(tt.Type, ExternalType).IsSubClassOf(DirectCast(ft.Type, ExternalType)) Then
            If InStr(toType, "`") > 0 Then
                'don't cast a <SomeToken>`1[...] to MyToken
                dest = exp
            Else
                dest = CastTo(exp, toType)
            End If
        ElseIf (tt Is Nothing AndAlso ft Is Nothing) AndAlso Split(toType, ".")(UBound(Split(toType, "."))).ToUpper = Split(fromType, ".")(UBound(Split(fromType, "."))).ToUpper Then
            dest = exp
        ElseIf InStr(fromType, "[") > 0 Then
            'don't cast arrays to a different type
            dest = exp
        ElseIf Replace(toType, ".", "._") = fromType OrElse (fromType Like "SQLDMO.*" AndAlso toType Like "SQLDMO.*") Then
            dest = CastTo(exp, toType)
        ElseIf Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso (exp Like "() =>*" AndAlso toType = "System.Delegate") Then
            dest = ConvertToType(exp, "Action", fromType)
        Else
            ' Here toType chooses a group and fromType chooses the conversion. Source types not
            ' listed in a group return exp unchanged, and cases that Return skip the final return
            ' of dest.
            Select Case toType
                Case "float", "System.Single", "single"
                    Select Case fromType
                        Case "int", "System.Int32", "double", "System.Double", "decimal", "System.Decimal", "string", "System.String", "object", "System.Object"
                            ' Every listed source is passed on with the short name float, so the
                            ' System.Single and single targets get the same conversion.
                            dest = ConvertToType(exp, "float", fromType)
                        Case Else
                            dest = exp
                    End Select
                Case "string", "System.String"
                    ' An empty string literal, two quote characters, is returned as is whatever
                    ' the source type.
                    If exp = """""" Then
                        Return exp
                    End If
                    Select Case fromType
                        Case "int", "System.Int32", "decimal", "System.Decimal", "float", "System.Single", "bool", "System.Boolean", "double", "System.Double", "single"
                            ' A numeric literal is quoted instead of converted, so 42 becomes
                            ' "42"; any other expression goes through System.Convert.ToString.
                            Return If(IsNumericLiteral(exp), """" & exp & """", "System.Convert.ToString(" & exp & ")")
                        Case "string", "System.String"
                            dest = exp
                        Case "char", "System.Char"
                            dest = ConvertToType(exp, "string", fromType)
                        Case "DateTime", "System.DateTime", "System.Exception"
                            dest = ConvertToType(exp, "string", fromType)
                        Case "object", "System.Object"
                            ' A null object stays null rather than becoming
                            ' System.Convert.ToString(null).
                            Return If(exp = "null", exp, "System.Convert.ToString(" & exp & ")")
                        Case Else
                            dest = exp
                    End Select
                Case "int", "System.Int32"
                    Select Case fromType
                        Case "double", "System.Double", "float", "System.Single", "single", "long"
                            ' A long source goes through ConvertToType here as well, alongside the
                            ' floating-point types.
                            dest = ConvertToType(exp, "int", fromType)
                        Case "decimal", "System.Decimal"
                            ' A whole-number literal accepted by CSharpDecimalMatch loses its last
                            ' character. Any other decimal goes through CastToInt.
                            Return If(CSharpDecimalMatch(exp.Trim) AndAlso IsIntegerLiteral(Left(exp.Trim, exp.Trim.Length - 1)), Left(exp.Trim, exp.Trim.Length - 1), CastToInt(exp.Trim))
                        Case "object", "System.Object", "string", "System.String", "bool", "System.Boolean"
                            ' For object, string and bool sources a null literal is returned
                            ' unchanged, and anything else becomes System.Convert.ToInt32 of the
                            ' trimmed text.
                            Return If(exp = "null", exp, "System.Convert.ToInt32(" & exp.Trim & ")")
                        Case "uint"
                            Return CastToInt(exp.Trim)
                        Case Else
                            dest = exp
                    End Select
                ' UInt32 is accepted as a target name but not as a source name. Any source outside
                ' the two listed groups, ushort and long included, goes through
                ' System.Convert.ToUInt32.
                Case "uint", "System.UInt32", "UInt32"
                    Select Case fromType
                        Case "uint", "System.UInt32"
                            dest = exp
                        Case "Int32", "System.Int32", "int"
                            dest = CastTo(exp, "uint")
                        Case Else
                            Return "System.Convert.ToUInt32(" & exp.Trim & ")"
                    End Select
                Case "UShort", "ushort", "UInt16", "System.UInt16"
                    Select Case fromType
                        Case "UShort", "UInt16", "ushort", "System.UInt16"
                            dest = exp
                        Case "Int16", "System.Int16", "short", "System.Int32", "Int32", "int"
                            ' Signed 16- and 32-bit sources are cast to ushort, while every other
                            ' source that is not already ushort, a string included, goes through
                            ' System.Convert.ToUInt16.
                            dest = CastTo(exp, "ushort")
                        Case Else
                            Return "System.Convert.ToUInt16(" & exp.Trim & ")"
                    End Select
                Case "long", "System.Int64"
                    Select Case fromType
                        Case "double", "System.Double", "decimal", "System.Decimal", "float", "System.Single", "string", "System.String", "int", "System.Int32", "single"
                            dest = ConvertToType(exp, "long", fromType)
                        Case "object", "System.Object"
                            ' A null object stays null rather than being passed to
                            ' System.Convert.ToInt64.
                            Return If(exp = "null", exp, "System.Convert.ToInt64(" & exp & ")")
                        Case Else
                            dest = exp
                    End Select
                Case "double", "System.Double"
                    Select Case fromType
                        Case "int", "System.Int32", "decimal", "System.Decimal", "float", "System.Single", "string", "System.String", "bool", "System.Boolean", "object", "System.Object"
                            dest = ConvertToType(exp, "double", fromType)
                        Case "double?"
                            Return If(exp = "null", exp, "System.Convert.ToDouble(" & exp & ")")
                        Case "System.Double?"
                            Return If(IsComplexExpression(exp), "(" & exp & ").Value", exp & ".Value")
                        Case Else
                            dest = exp
                    End Select
                Case "decimal", "System.Decimal"
                    Select Case fromType
                        Case "int", "System.Int32", "double", "System.Double", "float", "System.Single", "bool", "System.Boolean", "object", "System.Object", "string", "System.String", "single"
                            dest = ConvertToType(exp, "decimal", fromType)
                        Case Else
                            dest = exp
                    End Select
                Case "bool", "System.Boolean"
                    Select Case fromType
                        Case "int", "System.Int32", "decimal", "System.Decimal", "float", "System.Single", "string", "System.String", "double", "System.Double", "single", "object", "System.Object"
                            dest = ConvertToType(exp, "bool", fromType)
                        Case Else
                            dest = exp
                    End Select
                Case "char", "System.Char"
                    Select Case fromType
                        Case "object", "System.Object"
                            ' A char cannot hold null, so a null object becomes (char) 0.
                            Return If(exp = "null", "(char) 0", ConvertToType(exp, "char", fromType))
                        Case Else
                            ' A one-character string literal such as "x" (three characters with
                            ' its quotes) becomes the char literal 'x'. A single quote has to be
                            ' escaped as '\'' inside a char literal.
                            If exp.Length = 3 AndAlso exp(0) = """" AndAlso exp(2) = """" Then
                                If exp(1) = "'" Then
                                    Return "'\''"
                                Else
                                    Return "'" & exp(1) & "'"
                                End If
                            ElseIf exp.Length = 4 AndAlso exp(0) = """" AndAlso exp(3) = """" AndAlso exp(1) = "\" Then
                                Return "'\" & exp(2) & "'"
                            Else
                                dest = exp
                            End If
                    End Select
                Case "char[]", "char*", "System.Char[]"
                    Select Case fromType
                        Case "int", "System.Int32", "double", "System.Double", "float", "System.Single", "decimal", "System.Decimal", "string", "System.String", "char", "System.Char", "single", "object", "System.Object"
                            dest = ConvertToType(exp, "char[]", fromType)
                        Case Else
                            dest = exp
                    End Select
                Case "short", "System.Int16"
                    Select Case fromType
                        Case "int", "System.Int32", "double", "System.Double", "float", "System.Single", "decimal", "System.Decimal", "string", "System.String", "single", "object", "System.Object"
                            dest = ConvertToType(exp, "short", fromType)
                        Case Else
                            dest = exp
                    End Select
                Case "byte", "System.Byte"
                    Select Case fromType
                        Case "int", "System.Int32", "double", "System.Double", "short", "System.Int16", "decimal", "System.Decimal", "string", "System.String", "object", "System.Object"
                            dest = ConvertToType(exp, "byte", fromType)
                        Case Else
                            dest = exp
                    End Select
                ' A reference target with an object source gets an explicit downcast, because C#
                ' does not convert object to these types without one.
                Case "Image", "ArrayList", "Hashtable", "System.Collections.Hashtable", "Array", "System.Array", "ProcessModule", "ProcessThread"
                    Select Case fromType
                        Case "object", "System.Object"
                            dest = CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                Case "LinkLabel", "Button", "ListView", "ListBox", "Label"
                    Select Case fromType
                        Case "object", "System.Object", "Control", "System.Windows.Forms.Control"
                            ' Controls stored as object or as a base Control are cast down to the
                            ' specific control type.
                            dest = CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                ' The toolbar tool types, in short and fully qualified spellings, are cast from
                ' their tools collection, their base tool type or object.
                Case "StateButtonTool", "Infragistics.Win.UltraWinToolbars.StateButtonTool", "ListTool", "Infragistics.Win.UltraWinToolbars.ListTool", "ComboBoxTool", "Infragistics.Win.UltraWinToolbars.ComboBoxTool", "PopupColorPickerTool", "Infragistics.Win.UltraWinToolbars.PopupColorPickerTool", "FontListTool", "Infragistics.Win.UltraWinToolbars.FontListTool", "PopupControlContainerTool", "Infragistics.Win.UltraWinToolbars.PopupControlContainerTool", "PopupMenuTool", "Infragistics.Win.UltraWinToolbars.PopupMenuTool"
                    Select Case fromType
                        Case "Infragistics.Win.UltraWinToolbars.RootToolsCollection", "Infragistics.Win.UltraWinToolbars.ToolBase", "object", "System.Object"
                            dest = CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                Case "Infragistics.Win.Appearance"
                    Select Case fromType
                        Case "Infragistics.Win.AppearanceBase", "object", "System.Object"
                            dest = CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                Case "Infragistics.Win.GradientStyle", "UltraGridRow", "UltraGridColumn"
                    Select Case fromType
                        Case "object", "System.Object"
                            dest = CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                Case "OpenShare", "OpenAccess", "Microsoft.VisualBasic.OpenShare", "Microsoft.VisualBasic.OpenAccess"
                    Select Case fromType
                        Case "int", "System.Int32"
                            ' An int source into these enum targets needs an explicit cast, and
                            ' other sources pass through.
                            dest = CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                Case "DateTime", "System.DateTime"
                    Select Case fromType
                        Case "DateTime", "System.DateTime"
                            dest = exp
                        Case "DateTime?", "System.DateTime?", "string", "System.String", "object", "System.Object"
                            ' Nullable, string and object sources are all passed on with the same
                            ' toType name.
                            dest = ConvertToType(exp, toType, fromType)
                        Case Else
                            dest = exp
                    End Select
                Case "DateTime?", "System.DateTime?"
                    Select Case fromType
                        Case "DateTime?", "System.DateTime?"
                            Return exp
                        Case "string", "System.String"
                            ' C# has no direct cast from string to DateTime?, so the expression is
                            ' converted to DateTime, which C# widens to DateTime?.
                            Return ConvertToType(exp, "System.DateTime", fromType)
                        Case "object", "System.Object"
                            ' An object source is unboxed to the nullable type with a cast.
                            Return CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                Case "System.Windows.Forms.ListViewItem.ListViewSubItem"
                    Select Case fromType
                        Case "double", "int", "datetime", "System.DateTime", "object", "System.Object"
                            ' Value and object sources become text through .ToString(), so
                            ' x.ToString() but (a + b).ToString() for a complex expression.
                            Return If(IsComplexExpression(exp), "(" & exp & ").ToString()", exp & ".ToString()")
                        Case Else
                            dest = exp
                    End Select
                Case "System.Windows.Forms.ListViewItem"
                    Select Case fromType
                        Case "object", "System.Object"
                            ' Unlike the sub-item group, an object source is not converted to text
                            ' here and passes through unchanged.
                            dest = exp
                        Case "double", "int", "datetime", "System.DateTime"
                            Return If(IsComplexExpression(exp), "(" & exp & ").ToString()", exp & ".ToString()")
                        Case Else
                            dest = exp
                    End Select
                Case "System.Drawing.Bitmap"
                    Select Case fromType
                        Case "System.Drawing.Image", "object", "System.Object"
                            dest = CastTo(exp, toType)
                        Case Else
                            dest = exp
                    End Select
                Case Else
                    ' Any other target changes only when its source is object; an object target
                    ' falls through the empty case to dest = exp.
                    If fromType = "object" OrElse fromType = "System.Object" Then
                        Select Case toType
                            Case "object", "System.Object"
                            Case "System.Windows.Forms.ListView", "Microsoft.Office.Interop.Outlook.MAPIFolder", "SqlConnection", "System.Data.SqlClient.SqlConnection"
                                Return CastTo(exp, toType)
                            Case Else
                                ' For other targets, a type name token whose Definition is an
                                ' external object is cast only when its full name matches one of
                                ' the two namespace patterns. The Try block keeps a failed
                                ' DirectCast or m_Type lookup from stopping the conversion, so exp
                                ' is left unchanged.
                                If Not tt Is Nothing AndAlso tt.IsTypeNameToken AndAlso Not tt.IsClassNameToken Then
                                    Dim TNT As TypeNameToken = tt
                                    If Not TNT.Definition Is Nothing AndAlso TNT.Definition.IsExternalObject Then
                                        Try
                                            Dim extName As String = DirectCast(TNT.Definition, ExternalType).m_Type.FullName
                                            If extName Like "EnvDTE.*" OrElse extName Like "VSLangProj.*" Then
                                                Return CastTo(exp, toType)
                                            End If
                                        Catch ex As Exception
                                            'maybe the external type hasn't computed yet, don't totally ruin the conversion
                                        End Try

                                    End If
                                End If
                        End Select
                    End If
                    ' Every Case Else path that did not return ends here with the expression
                    ' unchanged.
                    dest = exp
            End Select
        End If
        ' Branches that assign dest keep exp untrimmed, whereas several of the Return paths above
        ' pass exp.Trim.
        Return dest
    End Function

End Module
