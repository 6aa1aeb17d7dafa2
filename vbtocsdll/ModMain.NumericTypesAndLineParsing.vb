Imports System.Environment
Imports System.IO
Imports System.Reflection
Imports vbtocs.ModCommon

Partial Public Module ModMain

    ' Return the type with the biggest range of given two types (which can be an actual type or a string)
    Function BiggestNumericType(type1Def As IIdentifierDefinition, type2 As String) As IIdentifierDefinition
        ' With no first definition, the result depends on type2 alone.
        If type1Def Is Nothing Then
            Return InstanceForNumericType(type2)
        End If

        Dim type1 As String = StandardTargetNumericType(CType(type1Def.Type, IVBConverterObject).ToTargetLanguage())

        type2 = StandardTargetNumericType(type2)

        ' Object and double outrank every other type, so they are settled before the pairwise
        ' table below.
        If type1 = "object" Then Return InstanceForNumericType(type1)
        If type2 = "object" Then Return InstanceForNumericType(type2)
        If type1 = "double" Then Return InstanceForNumericType(type1)
        If type2 = "double" Then Return InstanceForNumericType(type2)

        ' For equal types, the caller's own definition is returned rather than a new instance.
        If type1 = type2 Then Return type1Def

        ' Pairs that are not listed, including any with "long" as type1, give Nothing.
        Select Case type1

            Case "int"
                Select Case type2
                    Case "float", "single", "decimal", "long"
                        Return InstanceForNumericType(type2)
                    Case "short", "ushort", "byte"
                        Return InstanceForNumericType(type1)
                    Case Else
                        Return Nothing
                End Select

            Case "short"
                Select Case type2
                    Case "int", "float", "single", "decimal", "long", "ushort"
                        Return InstanceForNumericType(type2)
                    Case "byte"
                        Return InstanceForNumericType(type1)
                    Case Else
                        Return Nothing
                End Select

            Case "single", "float"
                Select Case type2
                    Case "int", "decimal", "short", "long", "ushort", "byte"
                        Return InstanceForNumericType(type1)
                    Case Else
                        Return Nothing
                End Select

            Case "decimal"
                Select Case type2
                    Case "float", "single"
                        Return InstanceForNumericType(type2)
                    Case "int", "short", "long", "ushort", "byte"
                        Return InstanceForNumericType(type1)
                    Case Else
                        Return Nothing
                End Select

            Case "byte"
                Select Case type2
                    Case "int", "float", "short", "long", "decimal", "ushort", "single"
                        Return InstanceForNumericType(type2)
                    Case Else
                        Return Nothing
                End Select

            Case "ushort"
                Select Case type2
                    Case "int", "float", "long", "decimal", "single", "short"
                        Return InstanceForNumericType(type2)
                    Case "byte"
                        Return InstanceForNumericType(type1)
                    Case Else
                        Return Nothing
                End Select

            Case Else
                Return Nothing
        End Select

    End Function


    ' Return an instance for the specified numeric data type, e.g., "int"
    Function InstanceForNumericType(type As String) As IIdentifierDefinition

        Select Case StandardTargetNumericType(type)
            Case "int" : Return ExternalType.InstanceFor(GetType(Int32))
            Case "float", "single" : Return ExternalType.InstanceFor(GetType(Single))
            Case "double" : Return ExternalType.InstanceFor(GetType(Double))
            Case "short" : Return ExternalType.InstanceFor(GetType(Int16))
            Case "decimal" : Return ExternalType.InstanceFor(GetType(Decimal))
            Case "byte" : Return ExternalType.InstanceFor(GetType(Byte))
            Case "ushort" : Return ExternalType.InstanceFor(GetType(UInt16))
            ' Names with no case here, "long" among them, give the Object type.
            Case Else
                Return ExternalType.InstanceFor(GetType(Object))
        End Select

    End Function


    ' Returns True value if the two type names specify the same type.
    Function EqualTypes(type1 As String, type2 As String) As Boolean
        ' Standardize the two type names

        type1 = Replace(type1, "System.", "")
        type2 = Replace(type2, "System.", "")

        type1 = StandardTargetNumericType(type1)
        type2 = StandardTargetNumericType(type2)

        Return (type1 = type2)

    End Function


    ' Return the logical lines corresponding to the given string (which may be multiple physical lines),
    ' leaving the converted strings in target language format.
    Function LogicalLinesFromString(line As String) As ArrayList

        Dim sourceFile = New VBFile
        sourceFile.m_Lines = New ArrayList

        sourceFile.m_Lines.Add(line)
        Dim cls As New CompoundLineSplitter(sourceFile)
        cls.SplitIfThen = True
        cls.SplitLines()

        Dim logicalLines = New ArrayList
        For i As Integer = 0 To sourceFile.m_Lines.Count - 1
            Dim lineText As String = sourceFile.m_Lines(i)
            ' Only the first line is parsed directly, because recursing on it would never end. The
            ' lines the splitter added are fed back in so that any compound they still hold is
            ' split again.
            If i > 0 Then
                For Each subLine As LogicalLine In LogicalLinesFromString(lineText)
                    logicalLines.Add(subLine)
                Next
            Else
                Dim firstLine = LogicalLineFromString(lineText)
                logicalLines.Add(firstLine)
            End If

        Next

        Return logicalLines

    End Function

    ' Return the logical line corresponding to the given string (a single physical line).
    Function LogicalLineFromString(line As String) As LogicalLine

        Try
            Dim sourceFile As New VBFile

            Dim parsedLine = New PhysicalLine(line, 0, sourceFile, New System.Collections.ArrayList(), True)
            parsedLine.Parse()
            ' The file is new, so entry 0 is the line just parsed. Any further logical lines are
            ' dropped, and any failure gives Nothing.
            Return CType(sourceFile.LogicalLines.Contents(0), LogicalLine)
        Catch ex As System.Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ' Return the definition for a type with the given name.
    ' If vbFile isn't Nothing, it is used to supply a context for the search.
    Function DefinitionForType(typeName As String, Optional ByVal vbFile As VBFile = Nothing) As IIdentifierDefinition

        Try
            ' Project references are searched first. Without a file there is no context for the
            ' fallback, so Nothing is returned.
            Dim def = CurrentProject.References.DefinitionForType(typeName)
            If def IsNot Nothing Then Return def

            If vbFile Is Nothing Then
                Return Nothing
            End If

            ' Get the definition by simulating the creation of a variable of that type

            Dim line = ModMain.LogicalLineFromString("dim a as new " + typeName)
            ' The file must be set before ResolveIdentifier, so the lookup uses that file's scope.
            line.File = vbFile

            ' If the text does not parse as a variable declaration, this cast throws and the
            ' method returns Nothing.
            Dim defLine As VariableDefinition = CType(CType(line, VariableDeclarationLine).Definitions(0), VariableDefinition)

            Dim varName As VariableNameToken = CType(defLine.Name, VariableNameToken)
            Dim typeToken As TypeNameToken = CType(defLine.Type, TypeNameToken)
            typeToken.ResolveIdentifier(True)
            def = typeToken.Definition

            Return def

        Catch ex As System.Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ' Change a hex constant to use "unchecked" syntax if not already
    Function ApplyUncheckedSyntax(hexConstant As String) As String

        ' Only C#-style hex is handled. Text with spaces or | or & operators is an expression
        ' rather than one constant and is left alone.
        If Not hexConstant Like "0x*" Then
            Return hexConstant
        End If

        If InStr(hexConstant, " ") <> 0 Then
            Return hexConstant
        End If

        If InStr(hexConstant, "|") <> 0 Then
            Return hexConstant
        End If

        If InStr(hexConstant, "&") <> 0 Then
            Return hexConstant
        End If

        Try
            ' The 0x is swapped back to Visual Basic's &H so that CInt can parse it. Any parse
            ' failure, not only overflow, takes the Catch path.
            Dim hexValue As Integer = CInt(Replace(hexConstant, "0x", HEX_CONSTANT_INDICATOR))
        Catch ex As System.Exception
            ' Overflow value.  Put cast syntax around the hex constant and remove any specifiers
            hexConstant = Replace(hexConstant, "U", "")
            ' Hex digits never include U or I, so only the type suffix letters are removed. For
            ' example, 0x1FFFFFFFF becomes unchecked ((int) 0x1FFFFFFFF).
            hexConstant = Replace(hexConstant, "I", "")
            Return "unchecked ((int) " + hexConstant + ")"
        End Try

        Return hexConstant

    End Function

    ' Return the name of the type that results from dividing a value of type1 by type2.
    Function DivisionResultType(type1 As String, type2 As String) As String

        type1 = StandardTargetNumericType(type1)
        type2 = StandardTargetNumericType(type2)

        ' Double wins, then single, then decimal. Every other pair, two ints included, gives
        ' double, as Visual Basic's / operator does.
        If type1 = "double" OrElse type2 = "double" Then
            Return "double"
        ElseIf type1 = "float" OrElse type2 = "float" Then
            Return "float"
        ElseIf type1 = "decimal" OrElse type2 = "decimal" Then
            Return "decimal"
        Else
            Return "double"
        End If
    End Function

    ' Return True value if the one string value is specified in a list.
    Function AnyEqual(compareTo As String, ParamArray str As String()) As Boolean
        For Each s As String In str
            If s = compareTo Then
                Return True
            End If
        Next
        Return False
    End Function

    ' Return assembly name given target version, searching all directories
    Function AssemblyNameForTargetVersion(name As String) As String

        Try
            For Each s As String In GetFilesInSubdirectories(DotNetDirectory(), name)
                ' The version is matched as a substring of the path, and the first file found
                ' wins. Returns "" when nothing matches or on error.
                If InStr(s, "\" + CurrentProject.TargetFrameworkVersion) > 0 Then
                    Return s
                End If
            Next s
            Return ""
        Catch ex As System.Exception
            HandleException(ex)
            Return ""
        End Try

    End Function

    ' Delete any read-only files and then delete the folder.
    Sub DeleteFilesAndFolders(ByVal sPath As String)

        ' Remove all files.
        Dim pathname As String
        ' GetFiles is outside the Try, so a missing path throws to the caller. Failures on single
        ' files are ignored so that the rest are still tried.
        For Each pathname In Directory.GetFiles(sPath)
            Try
                ' If the file doesn't exist, this code will
                ' throw an exception and we'll ignore it.
                File.SetAttributes(pathname, FileAttributes.Normal)
                File.Delete(pathname)
            Catch
            End Try
        Next pathname

        ' Recursively remove subdirectories.
        For Each pathname In Directory.GetDirectories(sPath)
            ' Subfolders are emptied first, because a non-recursive Directory.Delete fails on a
            ' folder that still has contents.
            DeleteFilesAndFolders(pathname)
        Next pathname

        ' Remove this directory.
        Try
            ' If any file could not be deleted, this fails quietly and the folder remains.
            Directory.Delete(sPath)
        Catch ex As Exception
        End Try

    End Sub

    ' Make the given temporary name legal within C#
    Function FixTempVariableName(desiredName As String) As String

        ' For example, "System.Collections.Generic.List<int>" becomes
        ' "SystemCollectionsGenericListint". Parentheses and other characters are kept.
        desiredName = Replace(desiredName, ".", "")
        desiredName = Replace(desiredName, " ", "")
        desiredName = Replace(desiredName, "-", "")
        desiredName = Replace(desiredName, "[", "")
        desiredName = Replace(desiredName, "]", "")
        desiredName = Replace(desiredName, "<", "")
        desiredName = Replace(desiredName, ">", "")

        Return desiredName
    End Function

    ' Return the namespace prefix required for the current scope in the callerNamespaces argument
    ' when referring to something in the defNamespaces argument.  (If not defined in caller a
    ' namespace prefix is required.)
    Function NamespacePrefix(callerNamespaces As LogicalLineCollection, defNamespaces As LogicalLineCollection) As String

        ' With no definition namespaces, no prefix is needed.
        If defNamespaces.ContentsCount = 0 Then Return ""

        Dim prefix As String = ""

        ' The highest index is the outermost namespace, so the caller and the definition are
        ' compared from the outside in, and the namespaces they share are dropped. For example, a
        ' caller in A.B referring to something in A.C gets the prefix "C".
        Dim firstToUse As Integer = defNamespaces.ContentsCount - 1

        For nsDef As Integer = callerNamespaces.ContentsCount - 1 To 0 Step -1
            ' The names are compared upper-cased because Visual Basic names are case-insensitive.
            Dim callerNamespace As String = CType(callerNamespaces(nsDef), NamespaceLine).Name.ToTargetLanguage().ToUpper()
            Dim defNamespace As String = ""
            If firstToUse < 0 OrElse defNamespaces.ContentsCount <= firstToUse Then
                Exit For
            Else
                defNamespace = CType(defNamespaces(firstToUse), NamespaceLine).Name.ToTargetLanguage().ToUpper()
            End If

            If callerNamespace <> defNamespace Then Exit For
            firstToUse -= 1

        Next

        For i As Integer = firstToUse To 0 Step -1
            If prefix <> "" Then prefix += "."
            prefix += CType(defNamespaces(i), NamespaceLine).Name.ToTargetLanguage()
        Next

        Return prefix

    End Function

    ' Returns True if the given expression might require parentheses around it when used as an operand
    Function IsComplexExpression(exp As String) As Boolean
        Try
            ' Only interior spaces count, since the text is trimmed. "-1" counts as complex, but
            ' "a.b(c)" does not. A Nothing argument is caught and gives False.
            If InStr(exp.Trim(), " ") > 0 Then Return True
            If InStr(exp.Trim(), "+") > 0 Then Return True
            If InStr(exp.Trim(), "-") > 0 Then Return True
            If InStr(exp.Trim(), "*") > 0 Then Return True
            If InStr(exp.Trim(), "/") > 0 Then Return True
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ' Convert each marked string.Format call in the given string to its interpolated form
    Function ConvertStringInterpolation(s As String) As String

        If Not s.Contains("##SI##") Then
            Return s
        End If

        ' The verbatim form is rewritten to the plain form so that one search finds both.
        s = Replace(s, "string.Format(@""##SI##", "string.Format(""##SI##")
        Dim startPos As Integer = InStr(s, "string.Format(""##SI##")
        If startPos > 0 Then
            ' InStr gives a 1-based startPos, while FindMatchingRightParen is passed and returns
            ' 0-based offsets. startPos + 12 is the "(" of string.Format(, Mid takes the text from
            ' the opening quote up to just before ")", and Mid(s, endPos + 2) resumes after ")".
            Dim endPos As Integer = FindMatchingRightParen(s, startPos + 12)
            If endPos <> -1 Then
                ' This recurses so every marked call in the string is converted. If no matching
                ' paren is found, the string is returned as it stands, later calls included.
                Return ConvertStringInterpolation(Left(s, startPos - 1) + ConvertOneStringInterpolation(Mid(s, startPos + 14, endPos - startPos - 13)) + Mid(s, endPos + 2))
            End If
        End If

        Return s

    End Function

End Module
