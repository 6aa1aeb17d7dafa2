Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0246
    Inherits CSharpCompilerError

    ''' <summary>
    ''' Shared by every instance and never cleared in this class, so it persists across errors and
    ''' files. It is used as a set of error texts already seen; its values are always Nothing.
    ''' </summary>
    Public Shared Property ErrorTextTable As New Hashtable

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Both values go straight to the base class; this class stores nothing of its own.
    ''' </summary>
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Strategies run in a fixed order and the first that applies wins, so moving a block changes
    ''' which rewrite a given line receives. Branches returning MyBase.FixLine leave the decision to
    ''' the base class.
    ''' </summary>
    Public Overrides Function FixLine() As String
        ' indentation and beforeText both hold the text left of the error column, so indentation +
        ' x rebuilds the line exactly as beforeText + x would.
        Dim indentation As String = LineBeforeColumn()
        Dim afterText As String = LineAfterColumn()
        Dim beforeText As String = LineBeforeColumn()

        ' A leftover generic parameter becomes var: 'T item = x;' gives beforeText + 'var' + '
        ' item = x;', because Mid(afterText, 2) drops only the T.
        If TypeName() = "T" AndAlso afterText Like "T *" Then
            Dim text As String = beforeText + "var" + Mid(afterText, 2)
            Fixed = True
            Return text
        End If

        ' This applies only to projects that report VS2012 or later; a relative
        ' Navigation.NavigationEventArgs is qualified with Windows.UI.Xaml.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2012OrGreater AndAlso afterText Like "Navigation.NavigationEventArgs*" Then
            Dim text As String = beforeText + "Windows.UI.Xaml." + afterText
            FixMethod = FixMethod.CS0246_Navigation
            Fixed = True
            Return text
        End If

        ' For example, 'CodeAnalysis.SuppressMessage(' becomes
        ' 'System.Diagnostics.CodeAnalysis.SuppressMessage('.
        If afterText Like "CodeAnalysis.*" Then
            Dim text As String = beforeText + "System.Diagnostics." + afterText
            Fixed = True
            Return text
        End If

        ' The name must sit directly inside typeof(...), and it is redirected to MyResources1 only
        ' when the project already has that identifier.
        If TypeName() = "MyResources" AndAlso
                   afterText Like "MyResources)*" AndAlso
                   beforeText Like "*typeof(" AndAlso
                   Project IsNot Nothing AndAlso
                   Project.AllIdentifiers.ContainsIdentifier("MyResources1") Then
            Dim text As String = beforeText + Replace(afterText, "MyResources)", "MyResources1)")
            Fixed = True
            Return text
        End If

        If TargetLine IsNot Nothing Then
            ' Scans this line's recorded errors from the last entry back for a CS1503 whose ToType
            ' contains a dot followed by the unresolved name, and borrows that type's namespace
            ' prefix.
            For i = TargetLine.Fixes.ContentsCount - 1 To 0 Step -1
                Dim fix As CompilerErrorFix = TargetLine.Fixes(i)
                If fix.CompilerError.ErrorNumberAsInteger = 1503 Then
                    Dim err1503 = CType(fix.CompilerError, CompilerErrorCS1503)
                    If err1503.ToType Like ("*." & TypeName() & "*") Then
                        ' Left keeps everything before the first occurrence of the name. With
                        ' ToType 'System.Drawing.Color' and TypeName 'Color', InStr gives 16, so
                        ' 'System.Drawing.' is placed in front of afterText.
                        Dim text As String = beforeText & Left(err1503.ToType, InStr(err1503.ToType, TypeName()) - 1) & afterText
                        FixMethod = FixMethod.CS0246_Use_Full_Type_From_CS1503
                        Fixed = True
                        Return text
                    End If
                End If
            Next
        End If

        ' A verbatim identifier such as '@Foo' that C# could not resolve is retried without the @.
        If afterText.Length > 0 AndAlso Left(afterText, 1) = "@" Then
            FixMethod = FixMethod.CS0246_Remove_At_Sign
            Fixed = True
            Return indentation + Right(afterText, afterText.Length - 1)
        End If

        ' Suppose the name's definition sits on a different logical line that has CS0246 errors of
        ' its own, and the definition isn't a variable name. Then that line is being repaired, so
        ' this error is left unfixed and handed to the base class.
        Dim term = IdentifierReferenceToken()

        If term IsNot Nothing Then
            Dim def As IIdentifierDefinition = term.FirstTerm.Definition

            If def IsNot Nothing Then
                Dim ll = def.LogicalLine
                If ll IsNot Nothing Then
                    If ll.ErrorNumberOccurences(246) > 0 Then
                        If Me.LogicalLine IsNot ll Then
                            If Not def.IsVariableNameToken Then
                                FixMethod = ModFixMethod.FixMethod.CS0246_Terms_Def_Being_Fixed
                                Fixed = False
                                Return MyBase.FixLine
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Excel and Word are qualified only when the VB file has an import of exactly
        ' Microsoft.Office.Interop; for example, 'Excel.Range' becomes
        ' 'Microsoft.Office.Interop.Excel.Range'.
        If TypeName() = "Excel" OrElse TypeName() = "Word" Then
            For Each imp As String In VBFile.AllImportDefinitions
                If imp = "Microsoft.Office.Interop" Then
                    Dim text As String = beforeText + imp + "." + afterText
                    FixMethod = FixMethod.CS0246_Office_Interop
                    Fixed = True
                    Return text
                End If
            Next
        End If

        If LogicalLine() IsNot Nothing Then
            ' Finds the name in the VB logical line ignoring case and copies the spelling used
            ' there. Mid(afterText, TypeName.Length + 1) keeps everything after the old name, so
            ' 'stringbuilder sb' becomes 'StringBuilder sb'.
            Dim i As Integer = InStr(LogicalLine.Text.ToUpper, TypeName.ToUpper)
            If i > 0 Then
                Dim typeNameCasing As String = Mid(LogicalLine.Text, i, TypeName.Length)
                If typeNameCasing <> TypeName() Then
                    Dim text As String = beforeText + typeNameCasing + Mid(afterText, TypeName.Length + 1)

                    Fixed = True

                    ' If this exact rewrite was already tried on a using directive, trying it
                    ' again would repeat the same failure. Instead, the directive is commented out
                    ' using its original text.
                    If TargetLine.LineAlreadyTried(text) AndAlso TargetLine.IsUsingStatement Then
                        FixMethod = FixMethod.CS0246_Comment_Out_Using_Statement

                        Return "//" & TargetLine.OriginalLineText
                    End If

                    FixMethod = FixMethod.CS0246_Use_VB_Casing

                    Return text
                End If
            End If
        End If

        ' VB MyBase becomes C# base; Right drops the name's characters and keeps the rest of
        ' afterText.
        If TypeName() = "MyBase" Then
            FixMethod = FixMethod.CS0246_MyBase
            Fixed = True
            Return indentation & "base" & Right(afterText, afterText.Length - TypeName.Length)
        End If

        If VBFile IsNot Nothing Then
            For Each impToken As ImportDefinition In VBFile.ImportDefinitions.Contents
                ' An import alias that matches the name ignoring case is expanded to the alias's
                ' full type name. The same already-tried check applies to using directives.
                If impToken.AliasName IsNot Nothing AndAlso impToken.AliasName.Value.ToUpper = TypeName.ToUpper Then
                    Dim text As String = beforeText + impToken.TypeNameString + Mid(afterText, TypeName.Length + 1)

                    Fixed = True

                    If TargetLine.LineAlreadyTried(text) AndAlso TargetLine.IsUsingStatement Then
                        FixMethod = FixMethod.CS0246_Comment_Out_Using_Statement2

                        Return "//" & TargetLine.OriginalLineText
                    End If

                    FixMethod = FixMethod.CS0246_Import_Alias

                    Return text
                End If
            Next
        End If

        ' On a using directive, the namespace after the column gets its casing repaired. If
        ' FixUsingNamespace finds nothing to change, or the repaired line was already tried, the
        ' directive is commented out. Either way this branch always returns, so the code below
        ' handles only non-using lines.
        If TargetLine IsNot Nothing AndAlso TargetLine.IsUsingStatement Then
            Dim identifierStartingAt As String = ModCSharpParsing.IdentifierStartingAt(afterText)
            Dim namespaceFix As String = FixUsingNamespace(identifierStartingAt)

            If namespaceFix <> "" Then
                Fixed = True
                Dim text As String = beforeText + namespaceFix + Mid(afterText, identifierStartingAt.Length + 1)

                If TargetLine.LineAlreadyTried(text) Then
                    FixMethod = FixMethod.CS0246_Comment_Out_Using_Statement3

                    Return "//" & TargetLine.OriginalLineText
                End If

                FixMethod = FixMethod.CS0246_Fix_Using_Statement

                Return text
            Else
                Fixed = True
                FixMethod = FixMethod.CS0246_Comment_Out_Using_Statement4

                Return "//" & TargetLine.OriginalLineText
            End If
        End If

        ' The identifier at the start of afterText is looked up in FixWellKnownCase; when a
        ' mapping exists, it replaces exactly that many characters of afterText.
        Dim identifier As String = ModCSharpParsing.IdentifierStartingAt(afterText)
        Dim changedCase As String = FixWellKnownCase(identifier)

        If changedCase <> "" Then
            Fixed = True
            Dim text As String = beforeText + changedCase + Mid(afterText, identifier.Length + 1)

            FixMethod = FixMethod.CS0246_Well_Known_Case

            Return text
        End If

        ' Reached only after the targeted rewrites have failed. If any instance already recorded
        ' this error text, the line goes to the base class instead of the guesses below. The first
        ' time a text appears, it is recorded and the guesses run.
        If ErrorTextTable.ContainsKey(ErrorText) Then
            If TargetLine Is Nothing OrElse Not TargetLine.IsUsingStatement Then
                FixMethod = FixMethod.CS0246_Well_Known_Case
                Return MyBase.FixLine
            End If
        End If

        If Not ErrorTextTable.Contains(ErrorText) Then
            ErrorTextTable.Add(ErrorText, Nothing)
        End If

        'If identifier starts with lower case char and first fix didn't work then
        'change casing to match VB.  If this is the top level statement for a using statement
        'then comment out using statement.
        Fixed = True
        ' A name starting lower-case, other than a with_ name, is passed through ChangeCase. A
        ' result already listed in UsedLines is skipped so the same line isn't produced twice.
        If afterText.Length > 0 AndAlso Char.IsLower(Left(afterText, 1).ToCharArray()(0)) AndAlso Not afterText Like "with_*" Then
            Fixed = True
            Dim s As String = beforeText + ChangeCase(afterText)
            If Not TargetLine.UsedLines.ContainsKey(s) Then
                If TargetLine.LineAlreadyTried(s) AndAlso TargetLine.IsUsingStatement Then
                    FixMethod = FixMethod.CS0246_Comment_Out_Using_Statement5

                    Return "//" & TargetLine.OriginalLineText
                End If

                FixMethod = FixMethod.CS0246_Change_Case_First_Letter

                Return s
            End If
        End If

        ' Value with any casing other than 'value' is rewritten to the C# setter keyword, but only
        ' when the target logical line has a containing property set line.
        If TypeName.ToUpper = "VALUE" AndAlso TypeName() <> "value" Then

            Dim targetLln As LogicalLine = TargetLine.LogicalLine

            If Not IsNothing(targetLln) AndAlso Not IsNothing(targetLln.ContainingPropertySetLine()) Then
                FixMethod = FixMethod.CS0246_Value
                Fixed = True
                Return indentation + "value" + Right(afterText, afterText.Length - TypeName.Length)
            End If
        End If

        ' A qualifier followed by '.' is offered without the qualifier as an alternative, and
        ' nothing is returned here. For 'Foo.Bar x;' with TypeName 'Foo', Mid at position 4 is
        ' '.', and Right drops 4 characters to give 'Bar x;'.
        If afterText.Length > 0 AndAlso Mid(afterText, TypeName.Length + 1, 1) = "." AndAlso Not afterText Like "with_*" Then
            Dim newText As String = beforeText + Right(afterText, afterText.Length - TypeName.Length - 1)
            AddAvailableLine(newText)
        End If

        If Not IsNothing(VBFile) Then
            Dim t = IdentifierReferenceToken()
            If Not IsNothing(t) Then
                ' Tries each deleted import as a qualifier and keeps the first that resolves. The
                ' token's Value is overwritten on every attempt and restored when none resolves.
                Dim originalValue As String = t.Value
                For Each namespaceFromDelsUsings As String In VBFile.DeletedImportNames
                    t.Value = namespaceFromDelsUsings & "." & TypeName()
                    t.ResolveIdentifier(False)
                    If t.IsResolvedIdentifier Then
                        Fixed = True
                        Dim s As String = beforeText + t.Value + Right(afterText, afterText.Length - TypeName.Length)

                        ' Tags the line with the Term_qualified_with_deleted_using_name conversion
                        ' note before returning the qualified text.
                        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Term_qualified_with_deleted_using_name)
                        FixMethod = FixMethod.CS0246_Deleted_Import_Names

                        Return s
                    End If
                Next
                If t.Value <> originalValue Then
                    t.Value = originalValue
                    t.ResolveIdentifier(False)
                End If
            End If
        End If

        ' Console spelled with other casing is normalised, and EventHandler is qualified with
        ' System.
        If TypeName.ToUpper = "CONSOLE" AndAlso TypeName() <> "Console" Then
            FixMethod = FixMethod.CS0246_Console
            Fixed = True
            Return indentation + "Console" + Right(afterText, afterText.Length - TypeName.Length)
        ElseIf TypeName() = "EventHandler" Then
            Dim text As String = beforeText + "System." + afterText
            FixMethod = FixMethod.CS0246_Event_Handler
            Fixed = True
            Return text
        Else
            ' The fallbacks below start from unfixed; only the term substitution and the cast
            ' removal set Fixed again.
            Fixed = False

            If IdentifierReferenceToken() IsNot Nothing AndAlso
                    afterText.Length - TypeName.Length > 0 AndAlso
                    TargetLine.Fixes.ErrorNumberOccurences(246) < 5 Then
                Dim s As String = beforeText + IdentifierReferenceToken.FullyQualifiedNameWithoutModule + Right(afterText, afterText.Length - TypeName.Length)
            End If

            ' This search matches the name against a token's last term instead of its first. The
            ' definition's FullName is offered as an alternative line, while the token's own Value
            ' replaces the name in the returned line.
            term = IdentifierReferenceTokenMatchLastTerm()

            If term IsNot Nothing Then
                Dim likeDef As IIdentifierDefinition = term.LastTerm.Definition

                If likeDef IsNot Nothing Then
                    Dim s As String = beforeText + likeDef.FullName + Right(afterText, afterText.Length - TypeName.Length)
                    AddAvailableLine(s)
                End If
            End If

            ' Needs text after the name; the matched token's Value is substituted for the name and
            ' the remainder of afterText is kept.
            If term IsNot Nothing AndAlso afterText IsNot Nothing AndAlso TypeName() IsNot Nothing AndAlso afterText.Length - TypeName.Length > 0 Then
                Dim s As String = beforeText + term.Value + Right(afterText, afterText.Length - TypeName.Length)

                Fixed = True
                Return s
            End If

            ' Drops a parenthesised cast to the unknown type. With 'x = (' before and 'Foo)y;'
            ' after, the result is 'x = ' + 'y;'. Mid from TypeName.Length + 2 skips the name and
            ' ')', and Trim removes any spacing.
            If beforeText Like "*(" AndAlso afterText Like TypeName() + ")*" Then
                Dim s As String = Left(beforeText, beforeText.Length - 1) + Trim(Mid(afterText, TypeName.Length + 2))
                Fixed = True

                Return s
            End If

            Return MyBase.FixLine
        End If
    End Function

    Protected Overrides Function ForceFix() As Boolean
        If FixMethod = FixMethod.CS0246_Fix_CS0122_Case Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Recases each dot-separated segment. Known namespace words get a fixed spelling, and any
    ''' other segment becomes first letter upper, rest lower: 'system.io' becomes 'System.IO' and
    ''' 'foo.BAR' becomes 'Foo.Bar'. Returns '' when nothing changed or an exception occurred, and
    ''' the caller then comments the directive out.
    ''' </summary>
    Private Function FixUsingNamespace(usingNamespace As String) As String
        Try
            'Convert namespace to proper case
            Dim parts As String() = Split(usingNamespace, ".")
            Dim namespaceFix As String = ""
            For i = 0 To parts.Length - 1
                Select Case parts(i).ToUpper
                    Case "VISUALBASIC"
                        parts(i) = "VisualBasic"
                    Case "CODEDOM"
                        parts(i) = "CodeDom"
                    Case "COMPONENTMODEL"
                        parts(i) = "ComponentModel"
                    Case "IO"
                        parts(i) = "IO"
                    Case "STUBHELPERS"
                        parts(i) = "StubHelpers"
                    Case "OBJECTMODEL"
                        parts(i) = "ObjectModel"
                    Case "REGULAREXPRESSIONS"
                        parts(i) = "RegularExpressions"
                    Case "OLEDB"
                        parts(i) = "OleDb"
                    Case "PROVIDERBASE"
                        parts(i) = "ProviderBase"
                    Case "SQLCLIENT"
                        parts(i) = "SqlClient"
                    Case "SQLTYPES"
                        parts(i) = "SqlTypes"
                    Case "WIN32INTEROP"
                        parts(i) = "Win32InterOp"
                    Case "CODESIGNING"
                        parts(i) = "CodeSigning"
                    Case "CODEANALYSIS"
                        parts(i) = "CodeAnalysis"
                    Case "PERFORMANCEDATA"
                        parts(i) = "PerformanceData"
                    Case "SYMBOLSTORE"
                        parts(i) = "SymbolStore"
                    Case "ISOLATEDSTORAGE"
                        parts(i) = "IsolatedStorage"
                    Case "MEMORYMAPPEDFILES"
                        parts(i) = "MemoryMappedFiles"
                    Case "NETWORKINFORMATION"
                        parts(i) = "NetworkInformation"
                    Case "COMPILERSERVICES"
                        parts(i) = "CompilerServices"
                    Case "CONSTRAINEDEXECUTION"
                        parts(i) = "ConstrainedExecution"
                    Case "EXCEPTIONSERVICES"
                        parts(i) = "ExceptionServices"
                    Case "INTEROPSERVICES"
                        parts(i) = "InteropServices"
                    Case "ACCESSCONTROL"
                        parts(i) = "AccessControl"
                    Case "XPATH"
                        parts(i) = "XPath"
                    Case "CSHARP"
                        parts(i) = "CSharp"
                    Case "SQLSERVER"
                        parts(i) = "SqlServer"
                    Case "APPLICATIONSERVICES"
                        parts(i) = "ApplicationServices"
                    Case "MYSERVICES"
                        parts(i) = "MyServices"
                    Case "FILEIO"
                        parts(i) = "FileIO"
                    Case Else
                        ' A one-character segment is simply upper-cased. An empty segment from
                        ' '..' stays empty, because Left and Mid both yield '' for it.
                        parts(i) = Left(parts(i), 1).ToUpper & IIf(parts(i).Length = 1, "", Mid(parts(i), 2).ToLower)
                End Select
            Next

            namespaceFix = String.Join(".", parts)
            ' The comparison is case-sensitive, so '' means the input already had exactly this
            ' casing.
            If namespaceFix = usingNamespace Then
                Return ""
            Else
                Return namespaceFix
            End If

        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Maps an identifier, compared in upper case, to a well-known qualified or C# name, or returns
    ''' '' when there is no mapping. Checks run in this order: a short list for using directives,
    ''' prefix patterns, DirectInput names, then exact names.
    ''' </summary>
    Private Function FixWellKnownCase(identifier As String) As String
        Dim id As String = identifier.ToUpper

        If TargetLine IsNot Nothing AndAlso TargetLine.IsUsingStatement Then
            Select Case id
                Case "DRAWING"
                    Return "System.Drawing"
                Case "WINDOWS.FORMS"
                    Return "System.Windows.Forms"
                Case "FORMS"
                    Return "System.Windows.Forms"
            End Select
        End If

        If id = "SIZECONST" AndAlso identifier <> "SizeConst" Then Return "SizeConst"

        ' Prefix branches keep the caller's trailing text and casing. 'collections.Generic' gives
        ' 'System.Collections' plus Mid from 12, which is '.Generic', because 'Collections' has 11
        ' characters. XML uses Mid from 4 in the same way.
        If id Like "FORMS.*" Then
            Return "System.Windows." & identifier
        ElseIf id Like "WINDOWS.FORMS.*" Then
            Return "System." & identifier
        ElseIf id Like "VB6.*" Then
            Return "Microsoft.VisualBasic.Compatibility." & identifier
        ElseIf id Like "COLLECTIONS.*" Then
            Return "System.Collections" & Mid(identifier, 12)
        ElseIf id Like "COMPONENTMODEL.*" Then
            Return "System." & identifier
        ElseIf id Like "XML.*" Then
            Return "System.Xml" & Mid(identifier, 4)
        ElseIf id Like "SECURITY.PERMISSIONS.*" Then
            Return "System." & identifier
        ElseIf id Like "DRAWING2D.*" Then
            Return "System.Drawing." & identifier
        End If

        ' DirectInput names are mapped only when the project references that assembly, so
        ' unrelated Keyboard or Action names elsewhere are left alone.
        If Project IsNot Nothing AndAlso Project.References.ContainsAssemblyNamed("Microsoft.DirectX.DirectInput") Then
            If id Like "FIGHTINGHANDTOHAND.*" Then
                Return "Microsoft.DirectX.DirectInput." & identifier
            ElseIf id Like "KEYBOARD.*" Then
                Return "Microsoft.DirectX.DirectInput." & identifier
            ElseIf id Like "CONFIGUREDEVICESFLAGS.*" Then
                Return "Microsoft.DirectX.DirectInput." & identifier
            End If

            Select Case id
                Case "ACTION"
                    Return "Microsoft.DirectX.DirectInput.Action"
                Case "ACTIONFORMAT"
                    Return "Microsoft.DirectX.DirectInput.ActionFormat"
                Case "SEMANTICSINSTANCE"
                    Return "Microsoft.DirectX.DirectInput.SemanticsInstance"
                Case "BUFFEREDDATA"
                    Return "Microsoft.DirectX.DirectInput.BufferedData"
                Case "BUFFEREDDATACOLLECTION"
                    Return "Microsoft.DirectX.DirectInput.BufferedDataCollection"
                Case "INPUTEXCEPTION"
                    Return "Microsoft.DirectX.DirectInput.InputException"
                Case "CONFIGUREDEVICESPARAMETERS"
                    Return "Microsoft.DirectX.DirectInput.ConfigureDevicesParameters"
                Case "KEYBOARD"
                    Return "Microsoft.DirectX.DirectInput.Keyboard"
            End Select
        End If

        ' Exact names come last: VB.Left and its siblings map to Strings members, and Date maps to
        ' DateTime.
        Select Case id
            Case "VB.LEFT"
                Return "Strings.Left"
            Case "VB.RIGHT"
                Return "Strings.Right"
            Case "VB.TRIM"
                Return "Strings.Trim"
            Case "VB.MID"
                Return "Strings.Mid"
            Case "VB.REPLACE"
                Return "Strings.Replace"
            Case "VB.INSTR"
                Return "Strings.InStr"
            Case "WINDOWS.FORMS"
                Return "System.Windows.Forms"
            Case "WINDOWS.FORMS.CONTROL"
                Return "System.Windows.Forms.Control"
            Case "WINDOWS.FORMS.FORM"
                Return "System.Windows.Forms.Form"
            Case "FORMS.FORM"
                Return "System.Windows.Forms.Form"
            Case "FORM"
                Return "System.Windows.Forms.Form"
            Case "COMPONENTMODEL"
                Return "System.ComponentModel"
            Case "DATE"
                Return "DateTime"
            Case "OUTLOOK.APPLICATION"
                Return "Microsoft.Office.Interop.Outlook.Application"
            Case "TEXT.STRINGBUILDER"
                Return "System.Text.StringBuilder"
        End Select
        Return ""
    End Function


    ''' <summary>
    ''' Hides the base member of the same name. It returns the first identifier token on the target
    ''' logical line whose first term equals the unresolved name, ignoring case. It returns Nothing
    ''' when there is no target line, no logical line, no match, or an exception.
    ''' </summary>
    Public Shadows Function IdentifierReferenceToken() As IdentifierReferenceToken
        Try
            If TargetLine Is Nothing Then Return Nothing

            Dim ll As LogicalLine = TargetLine.LogicalLine

            If IsNothing(ll) Then Return Nothing

            Dim tn As String = TypeName.ToUpper

            For Each t As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
                If t.FirstTerm.TermUpper = tn Then Return t
            Next

            Return Nothing

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The same search as IdentifierReferenceToken, but matching the last term, so a token
    ''' 'A.B.Foo' is found for the name Foo.
    ''' </summary>
    Public Shadows Function IdentifierReferenceTokenMatchLastTerm() As IdentifierReferenceToken
        Try
            If TargetLine Is Nothing Then Return Nothing

            Dim ll As LogicalLine = TargetLine.LogicalLine

            If ll Is Nothing Then Return Nothing

            Dim tn As String = TypeName.ToUpper

            For Each t As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
                If t.LastTerm.TermUpper = tn Then Return t
            Next

            Return Nothing

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Word 5 of the compiler's error text serves as the unresolved name that every strategy in
    ''' FixLine compares against.
    ''' </summary>
    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function

    ''' <summary>
    ''' The compiler error number that this class handles.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "CS0246"
    End Function
End Class
