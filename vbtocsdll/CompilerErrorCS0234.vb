' Repairs a generated C# line that failed with compiler error CS0234 by trying a fixed sequence of
' rewrites and returning the first one that applies. FixLine splits the line at the error column
' into a prefix and the text from the error onward. It reads the missing name and its container
' from the error message through TypeName and ClassName. It then tries special cases in order, so
' an earlier branch always wins over a later one. Each successful branch sets Fixed and returns
' the new line. Candidates that TargetLine.LineAlreadyTried reports are skipped, so repeated
' passes reach later strategies, and the base FixLine handles anything left over.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0234
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Keeps the failing compiler error and its project in the base class, where LineText,
    ''' ErrorText and Project read them.
    ''' </summary>
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        Dim newLine As String
        ' beginLogicalLine holds the text from the error column onward and beginCurrentLine the
        ' text before it; most rewrites below splice a new reference between the two.
        Dim beginLogicalLine = LineAfterColumn()
        Dim beginCurrentLine = LineBeforeColumn()

        ' Under Roslyn with VS2015 or later, the column may not land on the type name. Unless the
        ' prefix already starts with TypeName, the type name is searched for in the rest, and
        ' everything before the match is moved onto the prefix.
        If (ModMain.CurrentProject IsNot Nothing) AndAlso
           ModMain.CurrentProject.IsVS2015OrGreater AndAlso ApplicationSettings.UseRoslyn Then
            If beginCurrentLine Like TypeName() & "*" Then
                'ok
            Else
                Dim colIndex = ModCommon.SearchTargetLineFor(beginLogicalLine, TypeName())
                ' A match at position 1, or no match, leaves both strings as they were.
                If colIndex > 1 Then
                    beginCurrentLine &= Left(beginLogicalLine, colIndex - 1)
                    beginLogicalLine = Mid(beginLogicalLine, colIndex)
                End If
            End If
        End If

        Dim referencedName = IdentifierStartingAt(beginLogicalLine)
        Dim nameAfterTypename = ""
        ' For "Interaction.MsgBox" this gives "MsgBox"; a reference with no dot leaves
        ' nameAfterTypename empty.
        Dim vbParts() = Split(referencedName, ".")
        If vbParts.Length > 1 Then
            nameAfterTypename = vbParts(1)
        End If
        Dim beginCurrentIdentifier = IdentifierLengthBackwards(beginCurrentLine)

        ' For these Interaction and Information members, the identifier that ends the prefix is
        ' dropped and the reference from the error column is kept, so the call begins with the
        ' type name itself.
        Dim isInteractionMethod As Boolean = False
        Select Case TypeName()
            Case "Interaction"
                Select Case nameAfterTypename
                    Case "MsgBox", "InputBox", "IIf", "SaveSetting"
                        isInteractionMethod = True
                End Select
            Case "Information"
                Select Case nameAfterTypename
                    Case "Err", "IsArray", "IsDate", "IsDBNull", "IsError", "IsNothing", "IsNumeric", "IsReference",
                         "LBound", "QBColor", "RGB", "SystemTypeName", "TypeName", "UBound", "VarType", "VbTypeName"
                        isInteractionMethod = True
                End Select
        End Select
        If isInteractionMethod Then
            newLine = ""
            ' When that identifier covers the whole prefix, the new line starts empty.
            If beginCurrentLine.Length > beginCurrentIdentifier Then
                newLine = Left(beginCurrentLine, beginCurrentLine.Length - beginCurrentIdentifier)
            End If
            newLine &= beginLogicalLine
            Fixed = True
            Return newLine
        End If

        ' A using directive for System.Data or System.Xml.Linq is repaired by adding the assembly
        ' reference, and the line is returned unchanged. If the assembly can't be added, the later
        ' branches still run.
        If LineText() Like "using System.Data;*" Then
            If AddMissingAssembly("System.Data") Then
                Return LineText()
            End If
        ElseIf LineText() Like "using System.Xml.Linq;*" Then
            If AddMissingAssembly("System.Xml.Linq") Then
                Return LineText()
            End If
        End If

        Dim fullReference = beginLogicalLine
        ' referencedIdent is the first IdentifierLength characters of the reference; newLine
        ' starts as the prefix so later branches can append to it.
        Dim referencedIdent = Left(fullReference, IdentifierLength(fullReference))
        newLine = beginCurrentLine
        ' Linq under System or System.Xml: on VS2013 or later, adding System.Core is tried first.
        ' Otherwise the line is commented out with "//". If the project imports that namespace,
        ' every equal target line is commented out too and a recompile is forced.
        If ClassName() = "System.Xml" OrElse ClassName() = "System" Then
            If TypeName() = "Linq" Then
                If (ModMain.CurrentProject IsNot Nothing) AndAlso
                   ModMain.CurrentProject.IsVS2013OrGreater AndAlso AddMissingAssembly("System.Core") Then
                    Return LineText()
                End If
                newLine = "//" & newLine
                Fixed = True
                fullReference = ClassName() & "." & TypeName()
                If (Project IsNot Nothing) AndAlso (Project.ImportDefinitions.Contains(fullReference)) Then
                    Project.CommentOutAllTargetLinesEqualTo(LineText())
                    TargetLanguageCompiler.ForceRecompile = True
                End If
                Return newLine
            End If
        End If

        ' Adds the missing "System." to Windows.Forms after a space, after an opening parenthesis
        ' and at the start of the line.
        If TypeName() = "Forms" AndAlso
           ClassName() = "Windows" Then
            newLine = ModMain.TargetLineReplace(LineText(), " Windows.Forms", " System.Windows.Forms", 0)
            newLine = ModMain.TargetLineReplace(newLine, "(Windows.Forms", "(System.Windows.Forms", 0)
            If newLine Like "Windows.Forms.*" Then
                newLine = "System." & newLine
            End If
            FixMethod = FixMethod.CS0234_Well_Known_Identifier
            Fixed = True
            Return newLine
        End If

        ' Rebuilds the name from the VB token's terms. The first term's definition must have a
        ' full name of exactly two equal parts, and each later term is appended. For example,
        ' terms Foo and Bar with definition "Foo.Foo" give "Foo.Foo.Bar".
        Dim vbToken = IdentifierReferenceToken(beginCurrentLine, beginLogicalLine)
        If vbToken IsNot Nothing Then
            Dim referencedType = ""
            Dim definitionsFound As Boolean = True
            For Each t In vbToken.Terms.Contents
                If referencedType.Length = 0 Then
                    If t.Definition Is Nothing Then
                        definitionsFound = False
                        Exit For
                    End If
                    Dim parts = Split(t.Definition.FullName(), ".")
                    If (UBound(parts) <> 1) OrElse (parts(0) <> parts(1)) Then
                        definitionsFound = False
                        Exit For
                    End If
                    referencedType = t.Definition.FullName()
                Else
                    referencedType &= "." & t(False)
                End If
            Next
            ' Used only when the rebuilt name differs from the text already in the line and
            ' contains no "My"; InStr returns 0 when it is absent.
            If definitionsFound AndAlso (referencedType <> CompleteTypeNameInText(beginCurrentLine, beginLogicalLine)) Then
                If InStr(referencedType, "My") = 0 Then
                    Dim iIBeginPrevColumn = IdentifierLengthBackwards(beginCurrentLine)
                    If iIBeginPrevColumn > 0 Then
                        ' Replaces the identifier ending the prefix with referencedType, then
                        ' keeps whatever in fullReference follows its first identifier.
                        newLine = Left(beginCurrentLine, beginCurrentLine.Length - iIBeginPrevColumn) & referencedType & Mid(fullReference, referencedIdent.Length + 1)
                        FixMethod = FixMethod.CS0234_Complete_Ident_From_Definitions
                        Fixed = True
                        Return newLine
                    End If
                End If
            End If
        End If

        ' Inserts "Support." after the prefix, so that a member such as TwipsToPixelsX becomes
        ' Support.TwipsToPixelsX.
        If (ModMain.CurrentProject IsNot Nothing) AndAlso
           ModMain.CurrentProject.IsVS2010OrGreater AndAlso
           ClassName() = "Microsoft.VisualBasic.Compatibility.VB6" Then
            'Microsoft.VisualBasic.Compatibility.VB6.Support.dll
            FixMethod = FixMethod.CS0234_VB_Compatibility_Support
            Fixed = True
            newLine &= "Support." & fullReference
            Return newLine
        End If

        ' Turns "global::My.Resources.X" into "global::My.Resources.Resources.X". The second Like
        ' test stops "Resources." from being inserted twice, and Len(...) + 1 is the first
        ' character after "global::My.Resources.".
        If (ModMain.CurrentProject IsNot Nothing) AndAlso
           ModMain.CurrentProject.IsVS2015OrGreater AndAlso
           (beginLogicalLine Like "global::My.Resources.*") AndAlso
           Not (beginLogicalLine Like "global::My.Resources.Resources*") Then
            newLine &= "global::My.Resources.Resources." & Mid(beginLogicalLine, Len("global::My.Resources.") + 1)
            FixMethod = FixMethod.CS0234_My_Resources
            Fixed = True
            Return newLine
        End If

        If (ModMain.CurrentProject IsNot Nothing) AndAlso
           ModMain.CurrentProject.IsVS2005OrGreater Then
            ' A prefix ending in "My.Resources." (in any case) gets "Resources." inserted, unless
            ' the identifier already is Resources.
            If (newLine.ToUpper() Like "*MY.RESOURCES.") AndAlso
                    (referencedIdent.ToUpper() <> "RESOURCES") Then
                newLine &= "Resources." & fullReference 'MyResources
                FixMethod = FixMethod.CS0234_My_Resources
                Fixed = True
                Return newLine
            End If
            If referencedIdent.ToUpper() = "MYSETTINGS" Then
                ' "MySettings" is 10 characters long, so Mid(..., 11) keeps only what follows it.
                newLine &= "Settings" & Mid(fullReference, 11)
                FixMethod = FixMethod.CS0234_My_Settings_1
                Fixed = True
                Return newLine
            End If
            If referencedIdent.ToUpper() Like "MYSETTINGS.*" Then
                ' Mid(..., 12) skips "MySettings." (11 characters); "MySettings.Default.X" becomes
                ' "Settings.Default.X" after the prefix.
                newLine &= "Settings." & Mid(fullReference, 12)
                FixMethod = FixMethod.CS0234_My_Settings_2
                Fixed = True
                Return newLine
            End If
            ' Drops the trailing "My." (three characters) from the prefix, leaving Settings
            ' qualified by whatever came before it.
            If beginCurrentLine.ToUpper() Like "*MY." And referencedIdent.ToUpper() = "SETTINGS" Then
                newLine = Left(beginCurrentLine, beginCurrentLine.Length - 3) & beginLogicalLine
                FixMethod = FixMethod.CS0234_My_Settings_3
                Fixed = True
                Return newLine
            End If
        End If

        If (ModMain.CurrentProject IsNot Nothing) AndAlso
           ModMain.CurrentProject.IsVS2008OrGreater Then
            If referencedIdent Like "Settings.Default.*" OrElse referencedIdent = "Settings.Default" Then
                If beginCurrentLine Like "*My." Then
                    ' "Settings.Default.Foo" after "My." becomes
                    ' "My.MySettingsProperty.Settings.Foo"; Len("Settings.Default") + 1 is where
                    ' the remainder begins.
                    newLine = beginCurrentLine & "MySettingsProperty.Settings" & Mid(beginLogicalLine, Len("Settings.Default") + 1)
                    FixMethod = FixMethod.CS0234_My_Settings_4
                    Fixed = True
                    Return newLine
                End If
            End If
        End If

        If (TypeName() = "Globalization" AndAlso ClassName() = "System.Web") OrElse
           (ClassName() = "System.Web.Globalization" AndAlso TypeName() = "RegionInfo") Then
            ' Replaces System.Web.Globalization with System.Globalization across the whole line,
            ' not just at the column.
            newLine = Replace(LineText(), "System.Web.Globalization", "System.Globalization")
            Fixed = True
            Return newLine
        End If

        ' Looks up a fixed mapping. If that candidate was already tried, newLine is reset to the
        ' prefix so the later steps start from it.
        Dim newIdent = ChangeWellKnownIdentifier(referencedIdent)
        If referencedIdent <> newIdent Then
            newLine = beginCurrentLine & newIdent & Mid(fullReference, IdentifierLength(fullReference) + 1)
            If Not TargetLine.LineAlreadyTried(newLine) Then
                Fixed = True
                FixMethod = FixMethod.CS0234_Well_Known_Identifier
                Return newLine
            End If
            newLine = beginCurrentLine
        End If

        ' TakeOffTerm and TryOriginalVBTerm change newLine through ByRef only when they succeed.
        If TakeOffTerm(referencedIdent, newLine, beginCurrentLine, beginLogicalLine) Then
            Return newLine
        End If

        If TryOriginalVBTerm(newLine, beginCurrentLine, beginLogicalLine) Then
            Return newLine
        End If

        If fullReference Like (ClassName() & ".*") Then
            ' ClassName().Length + 2 is the first character after the class name and its dot, so
            ' with ClassName "A.B", "A.B.C" becomes "C".
            newLine = newLine & Mid(fullReference, ClassName().Length + 2)
            If Not TargetLine.LineAlreadyTried(newLine) Then
                Fixed = True
                FixMethod = FixMethod.CS0234_Remove_Class_Name
                Return newLine
            End If
        End If

        ' Builds the same shortened identifier as TakeOffTerm, but only offers it through
        ' AddAvailableLine instead of returning it. Using directives are excluded.
        Dim ix As Integer = InStr(referencedIdent, "." & TypeName())
        If ix = 0 Then
            ix = InStr(referencedIdent, TypeName() & ".")
        End If
        If ix > 0 Then
            If Not beginCurrentLine Like "using *" Then
                newIdent = Left(referencedIdent, ix - 1) & Mid(referencedIdent, ix + TypeName().Length + 1)
                AddAvailableLine(beginCurrentLine & newIdent & Mid(fullReference, IdentifierLength(fullReference) + 1))
            End If
        End If
        If newLine Like "*global::My." AndAlso fullReference Like "Resources.*" Then
            ' Replace changes every "global::My." in newLine. Mid(..., 11) skips "Resources." (10
            ' characters), so "Resources.X" ends up as "My.Resources.MyResources.X".
            newLine = Replace(newLine, "global::My.", "My.Resources.MyResources.") & Mid(fullReference, 11)
            Fixed = True
            Return newLine
        End If

        ' When the prefix ends with a dot, the identifier measured back from its end is removed
        ' and fullReference takes its place.
        If Right(beginCurrentLine, 1) = "." Then
            Dim beginCurrentTerm = IdentifierLengthBackwards(beginCurrentLine)
            newLine = Left(beginCurrentLine, beginCurrentLine.Length - beginCurrentTerm) & fullReference
            If Not TargetLine.LineAlreadyTried(newLine) Then
                FixMethod = FixMethod.CS0234_Remove_First_Term
                Fixed = True
                Return newLine
            End If
        End If

        ix = ModCommon.SearchTargetLineFor(fullReference, ".")
        ' Qualifies the reference through the definition of TypeName. It adds the namespace prefix
        ' that NamespacePrefix derives from the namespaces around both lines, then the containing
        ' module's target-language name.
        Dim memberDefinition = FindMemberDefinition(TypeName())
        If memberDefinition IsNot Nothing Then
            Dim referencedLogicalLine = memberDefinition.LogicalLine()
            Dim targetLogicalLine = LogicalLine()
            If (targetLogicalLine IsNot Nothing) AndAlso
               (referencedLogicalLine IsNot Nothing) Then
                Dim tgtModule = referencedLogicalLine.ContainingModuleLine
                Dim tgtNamespace = ModMain.NamespacePrefix(targetLogicalLine.ContainingNamespaceLines(), referencedLogicalLine.ContainingNamespaceLines())
                If (tgtModule IsNot Nothing) OrElse (tgtNamespace <> "") Then
                    If beginCurrentLine Like "*." Then
                        ' Removes the trailing dot and the identifier before it, so the new
                        ' qualifier replaces the old one.
                        newLine = Left(beginCurrentLine, beginCurrentLine.Length - IdentifierLengthBackwards(Left(beginCurrentLine, beginCurrentLine.Length - 1)) - 1)
                    End If
                    If tgtNamespace <> "" Then
                        newLine &= tgtNamespace & "."
                    End If
                    If tgtModule IsNot Nothing Then
                        newLine &= tgtModule.Name.ToTargetLanguage("") & "."
                    End If
                    newLine &= beginLogicalLine
                    Fixed = True
                    Return newLine
                End If
            End If
        End If

        ' No CS0234-specific rewrite matched, so the base class handles the line.
        Return MyBase.FixLine()

    End Function

    ''' <summary>
    ''' Removes the TypeName segment from ident, first as ".Type" and then as "Type.". With TypeName
    ''' "Foo", "A.Foo.B" gives Left 1 = "A" plus Mid from 6 = ".B", so "A.B"; "Foo.B" gives "B". The
    ''' result is accepted only if the VB token starts with it and the line hasn't been tried.
    ''' </summary>
    Private Function TakeOffTerm(ident As String, ByRef newLine As String, lbc As String, lac As String) As Boolean

        Dim ix As Integer = InStr(ident, "." & TypeName())
        If ix = 0 Then
            ix = InStr(ident, TypeName() & ".")
        End If
        If ix > 0 Then
            If IdentifierReferenceToken(lbc, lac) IsNot Nothing Then
                Dim accessClause = Left(ident, ix - 1) & Mid(ident, ix + TypeName().Length + 1)
                Dim candidate = lbc & accessClause & Mid(lac, IdentifierLength(lac) + 1)
                If (IdentifierReferenceToken(lbc, lac).Value Like accessClause & "*") _
                   AndAlso (Not TargetLine.LineAlreadyTried(candidate)) Then
                    FixMethod = FixMethod.CS0234_Remove_Term
                    Fixed = True
                    newLine = candidate
                    Return True
                End If
            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' Replaces the reference with the original VB token's text when that differs from what the C#
    ''' line holds. On success it sets Fixed and newLine. If the candidate was already tried,
    ''' newLine is restored, so the caller sees no change.
    ''' </summary>
    Private Function TryOriginalVBTerm(ByRef newLine As String, lbc As String, lac As String) As Boolean

        Dim originalToken As Token = IdentifierReferenceToken(lbc, lac)
        Dim priorLine = newLine
        If (originalToken IsNot Nothing) AndAlso
           (originalToken.Value <> CompleteTypeNameInText(lbc, lac)) Then
            Dim termBegin = ""
            ' A prefix ending in a dot first loses its trailing qualifier; if that qualifier is
            ' the whole prefix, nothing is kept before the token.
            If Len(lbc) > 0 AndAlso Right(lbc, 1) = "." Then
                termBegin = Right(lbc, IdentifierLengthBackwards(lbc))
                If Len(termBegin) = Len(lbc) Then
                    newLine = ""
                Else
                    newLine = Left(lbc, lbc.Length - Len(termBegin))
                End If
            Else
                newLine = lbc
            End If
            newLine &= originalToken.Value & Mid(lac, IdentifierLength(lac) + 1)
            If Not TargetLine.LineAlreadyTried(newLine) Then
                FixMethod = FixMethod.CS0234_Original_VB_Term
                Fixed = True
                Return True
            End If
            newLine = priorLine
        End If
        Return False

    End Function

    ''' <summary>
    ''' Joins the trailing IdentifierLengthBackwards characters of the prefix (only when it ends in
    ''' a dot) with the identifier starting the rest, giving the name as the C# text writes it.
    ''' </summary>
    Private Function CompleteTypeNameInText(lbc As String, lac As String) As String

        Dim CompleteTypeName = ""
        If Len(lbc) > 0 AndAlso Right(lbc, 1) = "." Then
            CompleteTypeName = Right(lbc, IdentifierLengthBackwards(lbc))
        End If
        CompleteTypeName &= IdentifierStartingAt(lac)
        Return CompleteTypeName

    End Function

    ''' <summary>
    ''' Chooses the identifier token on this logical line that the error refers to, or Nothing when
    ''' there is no logical line or no token matches. All comparisons ignore case.
    ''' </summary>
    Private Function IdentifierReferenceToken(lbc As String, lac As String) As IdentifierReferenceToken

        Dim thisLogicalLine = LogicalLine()
        If thisLogicalLine Is Nothing Then
            Return Nothing
        End If

        Dim tokenMatches = New ArrayList()
        For Each t In thisLogicalLine.Tokens.Contents
            If t.IsIdentifierReferenceToken() Then
                ' A token matches if it starts with ClassName, or if the name in the text ends
                ' with "." plus the token.
                If (CType(t, IdentifierReferenceToken).Value.ToUpper() Like ClassName.ToUpper() & "*") OrElse
                   (CompleteTypeNameInText(lbc, lac).ToUpper() Like "*." & CType(t, IdentifierReferenceToken).Value.ToUpper()) Then
                    tokenMatches.Add(t)
                ElseIf (Project IsNot Nothing) AndAlso
                       (Project.RootNamespace.Length > 0) AndAlso
                       (UCase(Mid(ClassName(), Project.RootNamespace.Length + 2) & "." & TypeName()) = t.Value.ToUpper()) Then
                    tokenMatches.Add(t)
                End If
            End If
        Next
        If tokenMatches.Count = 1 Then
            Return CType(tokenMatches(0), IdentifierReferenceToken)
        End If
        ' With several matches, an exact match with the text wins, then a suffix match, and
        ' finally the first match.
        If tokenMatches.Count > 1 Then
            For Each t As IdentifierReferenceToken In tokenMatches
                If t.Value.ToUpper() = CompleteTypeNameInText(lbc, lac).ToUpper() Then
                    Return t
                End If
            Next
            For Each t As IdentifierReferenceToken In tokenMatches
                If CompleteTypeNameInText(lbc, lac).ToUpper() Like "*." & t.Value.ToUpper() Then
                    Return t
                End If
            Next
            Return CType(tokenMatches(0), IdentifierReferenceToken)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Maps known wrong qualifications to full runtime names, comparing in upper case so any casing
    ''' matches. It returns ident unchanged when nothing applies, which the caller detects by
    ''' comparing the two.
    ''' </summary>
    Private Function ChangeWellKnownIdentifier(ident As String) As String
        If (ModMain.CurrentProject IsNot Nothing) AndAlso
           ModMain.CurrentProject.IsVS2008OrGreater AndAlso
           CompilerError.FileName Like "*\App.g.cs" AndAlso
           ident = "App" Then
            ' Applies only on VS2008 or later, and only in a file ending in App.g.cs.
            Return "app"
        End If

        If ident Like "System.IO.UTF8.*" Then
            ' "System.IO.UTF8.X" becomes "System.Text.UTF8Encoding.UTF8.X"; every "System.IO" in
            ' ident is replaced.
            Return Replace(ident, "System.IO", "System.Text.UTF8Encoding")
        End If

        Select Case ident.ToUpper()
            Case "COMPONENTMODEL.DEFAULTVALUE"
                Return "ComponentModel.DefaultValue"
            Case "STRINGS.REPLACE"
                Return "Microsoft.VisualBasic.Strings.Replace"
            Case "STRINGS.MID"
                Return "Microsoft.VisualBasic.Strings.Mid"
            Case "STRINGS.RIGHT"
                Return "Microsoft.VisualBasic.Strings.Right"
            Case "STRINGS.LEFT"
                Return "Microsoft.VisualBasic.Strings.Left"
            Case "MICROSOFT.VISUALBASIC.COMPATIBILITY.VB6.STRINGS.FORMAT"
                'Microsoft.VisualBasic.Compatibility.VB6.Support.dll  Microsoft.VisualBasic.Compatibility.VB6
                Return "Microsoft.VisualBasic.Compatibility.VB6.Support.Format"
            Case "MICROSOFT.VISUALBASIC.COMPATIBILITY.VB6.TWIPSTOPIXELSX"
                Return "Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX"
            Case "MICROSOFT.VISUALBASIC.COMPATIBILITY.VB6.TWIPSTOPIXELSY"
                Return "Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY"
            Case "MICROSOFT.VISUALBASIC.COMPATIBILITY.VB6.PIXELSTOTWIPSX"
                Return "Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX"
            Case "MICROSOFT.VISUALBASIC.COMPATIBILITY.VB6.PIXELSTOTWIPSY"
                Return "Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY"
            Case "MICROSOFT.VISUALBASIC.NOW"
                Return "Microsoft.VisualBasic.DateAndTime.Now"
            Case "MICROSOFT.VISUALBASIC.TODAY"
                Return "Microsoft.VisualBasic.DateAndTime.Today"
            Case "MICROSOFT.VISUALBASIC.RND"
                Return "Microsoft.VisualBasic.VBMath.Rnd"
            Case "MICROSOFT.VISUALBASIC.LEN"
                Return "Microsoft.VisualBasic.Strings.Len"
            Case "MICROSOFT.VISUALBASIC.FORMAT"
                Return "Microsoft.VisualBasic.Strings.Format"
            Case "MICROSOFT.VISUALBASIC.UCASE"
                Return "Microsoft.VisualBasic.Strings.UCase"
            Case "MICROSOFT.VISUALBASIC.INT"
                Return "Microsoft.VisualBasic.Conversion.Int"
            Case "MICROSOFT.VISUALBASIC.LCASE"
                Return "Microsoft.VisualBasic.Strings.LCase"
            Case "MICROSOFT.VISUALBASIC.MID"
                Return "Microsoft.VisualBasic.Strings.Mid"
            Case "MICROSOFT.VISUALBASIC.TRIM"
                Return "Microsoft.VisualBasic.Strings.Trim"
            Case "XMLCONFIGURATOR"
                ' Only the casing is corrected here; an already correct name falls through to the
                ' final return.
                If ident <> "XmlConfigurator" Then
                    Return "XmlConfigurator"
                End If
        End Select

        Return ident

    End Function

    ''' <summary>
    ''' The missing name is the fifth word of the error text as ErrorTextWord counts it.
    ''' </summary>
    Private Function TypeName() As String
        Return ErrorTextWord(5)
    End Function

    Private Function ClassName() As String

        ' The container's word position depends on which of the two message phrasings appears. Any
        ' other text is reported through ShouldntGetHere and yields an empty name.
        If InStr(ErrorText(), "does not exist in the class or namespace") > 0 Then
            Return ErrorTextWord(14)
        ElseIf InStr(ErrorText(), "does not exist in the namespace") > 0 Then
            Return ErrorTextWord(12)
        Else
            ModMain.ShouldntGetHere()
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Reports which compiler error code this handler serves.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "CS0234"
    End Function

End Class
