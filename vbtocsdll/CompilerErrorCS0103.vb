Imports System.CodeDom.Compiler

''' <summary>
''' Repairs CS0103 errors. FixLine tries its cases in a fixed order and the first one that produces
''' a line wins, so moving a case changes which fix is applied.
''' </summary>
Public NotInheritable Class CompilerErrorCS0103
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Returns True when newLine holds a finished replacement for the faulty line. When no case
    ''' matches, newLine is left unchanged.
    ''' </summary>
    Private Function FixWellKnownIdentifiers(ByRef newLine As String) As Boolean
        'Handle specific, well-known cases.
        '   Case A.
        '           The name in the CS0103 error is InitializeComponent.
        '           The line looks like this:
        '               InitializeComponent();
        '           In Visual Studio 2005+:
        '               InitializeComponent is defined in the *.designer.cs file.
        '               Change the line to delete "InitializeComponent();"
        '   Case B.
        '           The name in the CS0103 error is defaultInstance. The line looks
        '           like this:
        '               InitializeComponent()
        '           Change the line to delete "InitializeComponent()".
        '   Case C.
        '           The name in the CS0103 error is "VALUE" (or the line continues
        '           with "value()") inside a property setter. It becomes "value".
        '   Other cases.
        '           Well-known Visual Basic runtime names get their module prefix,
        '           for example DIR becomes FileSystem.Dir.

        If Not CurrentProject Is Nothing AndAlso
                CurrentProject.IsVS2005OrGreater AndAlso
                Name() = "InitializeComponent" AndAlso
                LineText.Trim = "InitializeComponent();" Then
            ' Case A applies only when the line belongs to a class line, since only there does the
            ' designer file supply InitializeComponent.
            Dim ll = LogicalLine()
            If Not ll Is Nothing AndAlso
                    ll.IsClassLine Then
                'Case A
                newLine = ""
                Return True
            End If
        ElseIf Name() = "defaultInstance" AndAlso
                LogicalLine.Text.Trim() = "InitializeComponent()" Then
            newLine = ""
            Return True
        ElseIf Name.ToUpper = "VALUE" AndAlso
                Name() <> "value" Then
            Dim ll = TargetLine.LogicalLine
            If Not ll Is Nothing AndAlso
                    Not ll.ContainingPropertySetLine Is Nothing Then 'Case C
                Dim s = "value"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            End If
        End If
        ' after holds the target line text from the error column on.
        Dim after = LineAfterColumn()
        If after Like "value()*" Then
            Dim ll = TargetLine.LogicalLine
            If Not ll Is Nothing AndAlso
                    (Not ll.ContainingPropertySetLine Is Nothing) Then
                'Case C.
                newLine = LineBeforeColumn() & "value" & Right(after, after.Length - 7)
                Return True
            End If
        End If

        'From here on, names better be all upper case.
        Dim WellKnownName = Name().ToUpper()
        ' The Select runs on the upper-cased name, so Dir, dir and DIR all match the same case.
        Select Case WellKnownName
            Case "DIR" 'Replace the following with FileSystem.Dir
                Dim s = "FileSystem.Dir"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "CHDIR"
                Dim s = "FileSystem.ChDir"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "CHDRIVE"
                Dim s = "FileSystem.ChDrive"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILECLOSE"
                Dim s = "FileSystem.FileClose"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILECOPY"
                Dim s = "FileSystem.FileCopy"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILEGET"
                Dim s = "FileSystem.FileGet"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILEGETOBJECT"
                Dim s = "FileSystem.FileGetObject"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILEOPEN"
                Dim s = "FileSystem.FileOpen"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILEPUT"
                Dim s = "FileSystem.FilePut"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILEWIDTH"
                Dim s = "FileSystem.FileWidth"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "INPUT"
                Dim s = "FileSystem.Input"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "KILL"
                Dim s = "FileSystem.Kill"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "LOCK"
                Dim s = "FileSystem.Lock"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "MKDIR"
                Dim s = "FileSystem.MkDir"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "PRINT"
                Dim s = "FileSystem.Print"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "PRINTLINE"
                Dim s = "FileSystem.PrintLine"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "RENAME"
                Dim s = "FileSystem.Rename"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "RESET"
                Dim s = "FileSystem.Reset"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "RMDIR"
                Dim s = "FileSystem.RmDir"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "SEEK"
                Dim s = "FileSystem.Seek"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "SETATTR"
                Dim s = "FileSystem.SetAttr"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "UNLOCK"
                Dim s = "FileSystem.Unlock"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "WRITE"
                Dim s = "FileSystem.Write"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "WRITELINE"
                Dim s = "FileSystem.WriteLine"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "CURDIR"
                Dim s = "FileSystem.CurDir"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "EOF"
                Dim s = "FileSystem.EOF"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILEATTR"
                Dim s = "FileSystem.FileAttr"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILEDATE"
                Dim s = "FileSystem.FileDate"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FILELEN"
                Dim s = "FileSystem.FileLen"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FREEFILE"
                Dim s = "FileSystem.FreeFile"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "GETATTR"
                Dim s = "FileSystem.GetAttr"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "INPUTSTRING"
                Dim s = "FileSystem.InputString"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "LINEINPUT"
                Dim s = "FileSystem.LineInput"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "LOC"
                Dim s = "FileSystem.LOC"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "LOF"
                Dim s = "FileSystem.LOF"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "SPC"
                Dim s = "FileSystem.SPC"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "TAB"
                Dim s = "FileSystem.TAB"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "VAL" 'Replace VAL with Conversion.Val
                Dim s = "Conversion.Val"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "CTYPEDYNAMIC" 'Replace CTypeDynamic with Conversion.CTypeDynamic
                Dim s = "Conversion.CTypeDynamic"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "FIX" 'Replace the following with Conversion.Fix
                Dim s = "Conversion.Fix"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "HEX" 'Replace the following with Conversion.Hex
                Dim s = "Conversion.Hex"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "INT" 'Replace the following with Conversion.Int
                Dim s = "Conversion.Int"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "OCT" 'Replace the following with Conversion.Oct
                Dim s = "Conversion.Oct"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "STR" 'Replace the following with Conversion.Str
                Dim s = "Conversion.Str"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "ERRORTOSTRING" 'Replace the following with Conversion.ErrorToString
                Dim s = "Conversion.ErrorToString"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "ISNUMERIC" 'Replace the following with Information.IsNumeric
                Dim s = "Information.IsNumeric"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "ISDATE" 'Replace the following with Information.IsDate
                Dim s = "Information.IsDate"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "REPLACE" 'Replace the following with Strings.Replace
                Dim s = "Strings.Replace"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "LEFT" 'Replace the following with Strings.Left
                Dim s = "Strings.Left"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "LEN" 'Replace the following with Strings.Len
                Dim s = "Strings.Len"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "LCASE" 'Replace the following with Strings.LCase
                Dim s = "Strings.LCase"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "PARSE"
                Dim s = "System.Enum.Parse"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "RUNTIME" ' Becomes System.Runtime
                Dim after2 = after.ToUpper
                If after2 Like "RUNTIME.*" Then
                    ' "RUNTIME" is 7 characters, so Mid(after, 8) starts at the dot. For example,
                    ' "Runtime.InteropServices" becomes "System.Runtime.InteropServices". Without
                    ' a following dot this case falls out of the Select, and the function returns
                    ' its default False.
                    newLine = LineBeforeColumn() & "System.Runtime" & Mid(after, 8)
                    Return True
                End If
            Case "UCASE" 'Replace the following with Strings.UCase
                Dim s = "Strings.UCase"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "TRIM" 'Replace the following with Strings.Trim
                Dim s = "Strings.Trim"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "MID" 'Replace the following with Strings.Mid
                Dim s = "Strings.Mid"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "RIGHT" 'Replace the following with Strings.Right
                Dim s = "Strings.Right"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "MSGBOX" 'Replace the following with Interaction.MsgBox
                Dim s = "Interaction.MsgBox"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "IIF" 'Replace the following with Interaction.IIf
                Dim s = "Interaction.IIf"
                newLine = MakeNewLineFromNewIdentifier(s)
                Return True
            Case "CONSOLE" 'CONSOLE should be System.Console or with System; Console.
                newLine = MakeNewLineFromNewIdentifier("Console")
                Return True
            Case "READLINE" 'CONSOLE.READLINE() should be Console.ReadLine()
                newLine = MakeNewLineFromNewIdentifier("Console.ReadLine")
                Return True
            Case "MSOTRISTATE" 'Microsoft.Office.Core.MsoTriState enumeration type
                newLine = MakeNewLineFromNewIdentifier("Microsoft.Office.Core.MsoTriState")
                Return True
            Case "SECURITY"
                newLine = MakeNewLineReplaceFirstTerm("System.Security")
                Return True
            Case "OLDEFAULTFOLDERS"
                newLine = MakeNewLineFromNewIdentifier("Microsoft.Office.Interop.Outlook.OlDefaultFolders")
                Return True
            Case "OLIMPORTANCE"
                newLine = MakeNewLineFromNewIdentifier("Microsoft.Office.Interop.Outlook.OlImportance")
                Return True
            Case "OLBUSYSTATUS"
                newLine = MakeNewLineFromNewIdentifier("Microsoft.Office.Interop.Outlook.OlBusyStatus")
                Return True
            Case "OLITEMTYPE"
                newLine = MakeNewLineFromNewIdentifier("Microsoft.Office.Interop.Outlook.OlItemType")
                Return True
            Case "OUTLOOK"
                newLine = MakeNewLineFromNewIdentifier("Microsoft.Office.Interop.Outlook")
                Return True
            Case Else
                ' Any name starting with VB in any casing gets the Constants prefix with its own
                ' casing kept. For example, vbCrLf becomes Microsoft.VisualBasic.Constants.vbCrLf.
                If Name.ToUpper Like "VB*" Then
                    Dim I As String = "Microsoft.VisualBasic.Constants." & Name()
                    newLine = MakeNewLineFromNewIdentifier(I)
                    Return True
                End If
                Return False
        End Select

    End Function
    ''' <summary>
    ''' Replaces the identifier at the column and keeps the tail from the position
    ''' SearchTargetLineFor returns for the first ".". When that position is 0 or less, nothing
    ''' after the identifier is kept.
    ''' </summary>
    Private Function MakeNewLineReplaceFirstTerm(newIdent As String) As String
        Dim after = LineAfterColumn()
        Dim n = SearchTargetLineFor(after, ".", 1)
        Dim newLine = LineBeforeColumn() & newIdent & If(n > 0, Mid(after, n), "")
        Return newLine
    End Function
    Public Overrides Function FixLine() As String
        Dim VbIdentifierName = ""
        Dim newLine = ""
        Dim after = LineAfterColumn()
        Dim before = LineBeforeColumn()

        'A name that ends in "Event" is not defined, but the name without
        '"Event" is, as with a control array named after the event.
        'Remove the "Event" part of the name.
        If Name() Like "*Event" AndAlso
                IdentifierReferenceTokenDefinitionFor(Name()) Is Nothing AndAlso
                Not Project.AllIdentifiers.ContainsIdentifier(Name()) AndAlso
                Project.AllIdentifiers.ContainsIdentifier(Left(Name(), Name().Length - 5)) Then
            ' "Event" is 5 characters. For example, with Name "ClickEvent" and after
            ' "ClickEvent(x)", Left gives "Click" and Mid from 11 gives "(x)", so the result is
            ' "Click(x)".
            newLine = before & Left(after, Name().Length - 5) & Mid(after, Name().Length + 1)
            Fixed = True
            Return newLine
        End If

        'Case A.
        'The vbtocs library doesn't translate "Err.Raise(...)" to "Microsoft.VisualBasic.Information.Err().Raise(...)" properly.
        'Instead, it generates a CS0103 error.
        'When the Name() is "Err", and the LineAfterColumn() is Err.Raise( ..., the line
        'is modified to read "Microsoft.VisualBasic.Information.Err().Raise(...";
        If Name() = "Err" AndAlso after Like "Err.Raise*" Then
            ' "Err.Raise" is 9 characters, so Mid(after, 10) keeps the argument list starting at
            ' "(".
            newLine = before & "Microsoft.VisualBasic.Information.Err().Raise" & Mid(after, 10)
            Fixed = True
            Return newLine
        End If


        'Case B:
        'The name ends with a 1 and the name without the 1 is a ReadOnly property
        'with arguments. Such a property is reached through its get_ function.
        If Name() Like "*1" AndAlso
                Not Name() Like "get_*" Then
            ' Only names ending in 1 that are not already get_ calls reach here. The lookup is
            ' made on the name without its trailing 1.
            Dim pl = IdentifierReferenceTokenDefinitionFor(Left(Name(), Name().Length - 1))
            If Not pl Is Nothing AndAlso
                    pl.IsPropertyNameToken Then
                Dim prop = CType(pl.LogicalLine, PropertyLine)
                If Not prop Is Nothing AndAlso
                        (prop.Arguments.ContentsCount > 0) AndAlso
                        prop.Modifiers.IsReadOnly Then
                    ' The whole original name is kept behind "get_". For example, "Item1(3)"
                    ' becomes "get_Item1(3)".
                    newLine = before & "get_" & after
                    Fixed = True
                    Return newLine
                End If
            End If
        End If

        ' This check applies only to VS2005 projects. Case H below covers the same underscore
        ' pattern for VS2010 and later.
        If Not CurrentProject Is Nothing AndAlso
                CurrentProject.IsVS2005 AndAlso
                (Name.Length > 1) AndAlso
                Left(Name(), 1) = "_" AndAlso
                FindMemberDefinition(Name()) Is Nothing AndAlso
                Not FindMemberDefinition(Mid(Name(), 2)) Is Nothing Then

            'The code references the instance variable _Name, which is not defined,
            'while the member Name is. Remove the leading "_".

            newLine = LineBeforeColumn() & Mid(after, 2)
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0103_Well_Known_Cases
            Return newLine
        End If

        'Case C:
        'The name is a member of the containing class, but under a different
        'target language name.
        Dim containingClassName = ""
        If Not LogicalLine() Is Nothing AndAlso
                        Not LogicalLine.ContainingClassLine(Nothing) Is Nothing Then
            containingClassName = LogicalLine().ContainingClassLine(Nothing).Name.ToTargetLanguage("")
        End If
        If containingClassName <> "" Then
            Dim ld = FindMemberDefinition(containingClassName & "." & Name())
            If Not ld Is Nothing Then
                ' The last segment of the full name is the name as defined. For example,
                ' "Form1.btnOK" gives "btnOK". When it differs from the error's name, it replaces
                ' the name and the rest of the line is kept.
                Dim arr = Split(ld.FullName, ".")
                Dim z = arr(UBound(arr))
                If z <> Name() Then
                    newLine = LineBeforeColumn() & z & Mid(after, Name().Length + 1)
                    Fixed = True
                    Return newLine
                ElseIf Not ld.LogicalLine Is Nothing AndAlso
                                ld.LogicalLine.IsRoutineLineAbstract Then
                    Dim rl = CType(ld.LogicalLine, RoutineLineAbstract)
                    z = rl.Name.ToTargetLanguage("")
                    If z <> Name() Then
                        newLine = LineBeforeColumn() & z & Mid(after, Name().Length + 1)
                        Fixed = True
                        Return newLine
                    End If

                    'Consider ReadOnly properties here, per Case B
                    If rl.Modifiers.IsReadOnly AndAlso
                            rl.IsPropertyLine AndAlso
                            rl.Arguments.ContentsCount > 0 Then
                        newLine = before & "get_" & after
                        Fixed = True
                        Return newLine
                    End If


                End If
            End If
        End If

        'Case D.

        'Special cases for PATH get solved here.
        '<code>
        'Imports System.IO
        '
        'Dim s = Path.DirectorySeparatorChar
        '</code>
        'vbtocs translates the above code to:
        '<code>
        'using System.IO;
        '
        'var s = Path.DirectorySeparatorChar;
        '</code>
        'Fix CS0103 error.
        'Change the line to include the "System.IO." name.
        If UCase(Name) = "PATH" AndAlso
                Not LogicalLine() Is Nothing AndAlso
                Not LogicalLine.File Is Nothing AndAlso
                Not LogicalLine.File.ImportDefinitions Is Nothing AndAlso
                LogicalLine.File.ImportDefinitions.Contains("System.IO") Then

            ' "Path" is 4 characters, so Mid(after, 5) keeps everything after it. The rewrite only
            ' happens when the file imports System.IO.
            newLine = LineBeforeColumn() & "System.IO.Path" & Mid(after, 5)
            FixMethod = ModFixMethod.FixMethod.CS0103_Well_Known_Cases
            Fixed = True
            Return newLine
        End If



        'Case E.
        'When converting to Visual Studio 2008, "for (" has to become "for (var ".
        'For (ABC) Insert "var " before ABC.
        If CurrentProject IsNot Nothing AndAlso
                CurrentProject.IsVS2008OrGreater AndAlso
                LineBeforeColumn.Trim = "for (" Then
            ' Applies only when the text before the column, trimmed, is exactly "for (".
            newLine = LineBeforeColumn() & "var " & after
            FixMethod = ModFixMethod.FixMethod.CS103_For_Var
            Fixed = True
            Return newLine
        End If

        'Case F.
        'For code like this:
        '      gLimitExcess Is _gLimitExcess_Renamed Then
        'eliminate the '_Renamed' part of the name.
        If Name.Length > 7 AndAlso
                Right(Name, 8) = "_Renamed" Then
            Dim newAfter = ModMain.TargetLineReplace(after, "_Renamed", "", 1)
            newLine = LineBeforeColumn() & newAfter
            FixMethod = ModFixMethod.FixMethod.CS0103_Remove_Renamed
            Fixed = True
            Return newLine
        End If

        'Case G.
        'In a foreach line that assigns tempLoopVar*, the loop control variable
        'is not declared. Looks like this -
        '      B = tempLoopVar_nvndx;
        'becomes
        '      int B = tempLoopVar_nvndx;
        If Not LogicalLine() Is Nothing AndAlso
                            LogicalLine.IsForEachLine AndAlso
                            LineText Like "* = tempLoopVar*" Then
            Dim fel = CType(LogicalLine, ForEachLine)
            Dim loopControlVariable = fel.LoopControlVariable

            If Not loopControlVariable Is Nothing AndAlso
                                    Not loopControlVariable.Type Is Nothing Then
                ' The type is put in front of the whole line, not only the text after the column.
                newLine = loopControlVariable.Type.ToTargetLanguage("") & " " & LineText
                FixMethod = ModFixMethod.FixMethod.CS0103_Define_For_Var
                Fixed = True
                Return newLine
            End If
        End If

        'Case H.
        'Names that begin with _ where only the name without the _ is defined.
        'Search the containing aggregate lines, up through the outermost one.
        'If there is a definition for Mid(Name, 2) and none for Name,
        'just delete the "_".
        If ModMain.CurrentProject IsNot Nothing AndAlso
                ModMain.CurrentProject.IsVS2010OrGreater AndAlso
                Name.Length > 1 AndAlso
                Left(Name(), 1) = "_" Then
            Dim doesNotWork As Boolean = False
            Dim doesWork As Boolean = False
            Dim workingName = Mid(Name(), 2)
            Dim pl = LogicalLine()
            ' Walks outward through the parents. A definition of the underscored name at any level
            ' blocks the fix, even if the plain name was found closer in. The self-parent check
            ' stops at the root so the loop cannot spin there.
            Do While pl IsNot Nothing
                If pl.IsAggregateLogicalLine Then
                    Dim hdr = CType(pl, AggregateLogicalLine)
                    If hdr.Identifiers.ContainsIdentifier(workingName) Then
                        doesWork = True
                    End If
                    If hdr.Identifiers.ContainsIdentifier(Name()) Then
                        doesNotWork = True
                        Exit Do
                    End If
                End If
                If pl Is pl.Parent Then
                    Exit Do
                End If
                pl = pl.Parent
            Loop
            If Not doesNotWork AndAlso
                    doesWork Then
                newLine = LineBeforeColumn() & Mid(LineAfterColumn, 2)
                FixMethod = ModFixMethod.FixMethod.CS0103_Remove_Underscore_From_Property_Name
                Fixed = True
                Return newLine
            End If
        End If

        'Case I, removing the GroupBy var name from the command.
        'Look for "... by Name = *" and remove "Name = ".
        If ModMain.CurrentProject IsNot Nothing AndAlso
                        ModMain.CurrentProject.IsVS2008OrGreater AndAlso
                        LineBeforeColumn() Like "* by " AndAlso
                        after Like (Name() & " = *") Then
            'Remove the "Name() = "
            newLine = LineBeforeColumn() & Mid(after, (Name() & " = ").Length + 1)
            FixMethod = ModFixMethod.FixMethod.CS0103_Remove_GroupByVar
            Fixed = True
            Return newLine
        End If


        'Case J.
        'If there is a CS0103 error called "else" on an else line, the line becomes "else".
        If Name() = "else" AndAlso
                    LogicalLine.IsElseLine Then
            FixMethod = ModFixMethod.FixMethod.CS0103_Else
            Fixed = True
            Return "else"
        End If

        Dim VbIdentifierRefToken = IdentifierReferenceToken()
        Dim VbIdentifierDef As IIdentifierDefinition = Nothing
        Dim memberDefinition As IIdentifierDefinition = Nothing

        'Case K.
        'When no identifier reference token is found, try deleting the term.
        'If the separate compile shows that the term can go, remember it
        'in the file's terms to delete.
        If VbIdentifierRefToken Is Nothing AndAlso
                Not VBFile Is Nothing Then
            ' The deletion is tried in a separate compile before it is trusted. It is accepted
            ' when that compile has no errors, or has one error with the same text at a different
            ' column, which means this error moved on to another term. Accepted names are cached
            ' per file in CS103TermsToDelete, so later errors for the same name skip the compile.
            If Not VBFile.CS103TermsToDelete.Contains(Name()) Then
                If after Like (Name() & ".*") Then
                    newLine = before & Mid(after, Name().Length + 2)
                Else
                    newLine = before & Mid(after, Name().Length + 1)
                End If
                Dim cces = SeparateCompileWithTargetLine(newLine)
                If cces.Count = 0 OrElse
                    (cces.Count = 1 AndAlso
                    (cces(0).Column <> Column() AndAlso
                    cces(0).ErrorText = ErrorText())) Then

                    VBFile.CS103TermsToDelete.Add(Name())
                End If
            End If
            If VBFile.CS103TermsToDelete.Contains(Name()) Then
                ' When the name is followed by a dot, Name.Length + 2 also drops the dot. For
                ' example, with Name "Foo", "Foo.Bar()" becomes "Bar()". Without a dot only the
                ' name itself goes.
                If after Like (Name() & ".*") Then
                    newLine = before & Mid(after, Name().Length + 2)
                Else
                    newLine = before & Mid(after, Name().Length + 1)
                End If
                Fixed = True
                Return newLine
            End If
        End If

        'Determine VbIdentifierDef from the identifier reference token.
        If Not VbIdentifierRefToken Is Nothing Then
            VbIdentifierRefToken.ResolveIdentifier(True)
            VbIdentifierDef = VbIdentifierRefToken.Definition
        End If

        'Case L.
        'The definition's own line has a CS0246 error that is being fixed.
        If VbIdentifierDef IsNot Nothing Then
            Dim ld = VbIdentifierDef.LogicalLine
            ' The definition's own line still has a CS0246 error. This error is left to the base
            ' class (Fixed = False) so the definition is repaired first.
            If ld IsNot Nothing AndAlso
                ld.ErrorNumberOccurences(246) > 0 Then
                FixMethod = ModFixMethod.FixMethod.CS0103_Def_Being_Fixed
                Fixed = False
                Return MyBase.FixLine
            End If
        End If

        'Case Q.
        'When expanding ForEach lines, a loop variable may have been renamed
        'to Name_*. Assign the renamed loop variable instead.
        If TargetLine IsNot Nothing Then
            Dim containingForEachVariable = TargetLine.ContainingForEachVariable()
            If containingForEachVariable Like (Name() & "_*") Then
                ' The first space-separated word before the column is taken as the assigned
                ' variable. For example, with Name "item", containing variable "item_2" and before
                ' "x = ", the result is "x_2 = item_2". A word that already has an underscore is
                ' kept as is. The whole line is replaced by this assignment.
                Dim loopControlVariableName = LineBeforeColumn.Trim.Split(" "c)(0)
                If Not ModMain.Contains(loopControlVariableName, "_") Then
                    loopControlVariableName &= Mid(containingForEachVariable, Name.Length + 1)
                End If
                newLine = loopControlVariableName & " = " & containingForEachVariable
                FixMethod = ModFixMethod.FixMethod.CS0103_ForEach_Renamed
                Fixed = True
                Return newLine
            End If
        End If


        'Case R
        'Variables renamed while fixing CS0128 errors are looked up here.
        If CompilerErrorCS0128.VariablesRenamed.Contains(Name()) Then
            ' memberDefinition is still Nothing at this point, so the other-module search after
            ' SearchOtherModules runs first. It can return a module-prefixed line before the
            ' renamed name is used.
            VbIdentifierName = CStr(CompilerErrorCS0128.VariablesRenamed(Name()))
            FixMethod = ModFixMethod.FixMethod.CS0103_Renamed_In_CS0128
        Else
            'Case S
            'Handle a couple of well-known identifiers.
            If FixWellKnownIdentifiers(newLine) Then
                FixMethod = ModFixMethod.FixMethod.CS0103_Well_Known_Cases
                Fixed = True
                Return newLine
            End If

            'Case T
            'Look for the name through the import names that vbtocs deleted.
            If VbIdentifierDef IsNot Nothing Then
                VbIdentifierName = VbIdentifierDef.FullName
                If VbIdentifierName <> Name() AndAlso
                              Not VBFile Is Nothing Then
                    For Each import As String In VBFile.DeletedImportNames
                        If VbIdentifierName = import & "." & Name() Then
                            FixMethod = ModFixMethod.FixMethod.CS0103_Deleted_Import_Names
                            ' The GoTo skips the remaining searches. VbIdentifierName then holds
                            ' the qualified name used at the end, unless the other-module search
                            ' returns first.
                            GoTo SearchOtherModules
                        End If
                    Next
                End If
            ElseIf Not VBFile Is Nothing AndAlso
                    Not VbIdentifierRefToken Is Nothing Then
                ' The token's Value is rewritten with each deleted import prefix in turn and
                ' resolved again. On failure the original value is restored before the next try.
                ' On success the loop is left with the token still holding the prefixed value.
                Dim SaveName = CType(VbIdentifierRefToken, IdentifierToken).Value
                For Each import As String In VBFile.DeletedImportNames
                    CType(VbIdentifierRefToken, IdentifierToken).Value = import & "." & SaveName
                    VbIdentifierRefToken.ResolveIdentifier(True)
                    If VbIdentifierRefToken.Definition IsNot Nothing Then
                        VbIdentifierName = CType(VbIdentifierRefToken, IdentifierToken).Value
                        FixMethod = ModFixMethod.FixMethod.CS0103_Deleted_Import_Names
                        GoTo SearchOtherModules
                    End If
                    CType(VbIdentifierRefToken, IdentifierToken).Value = SaveName
                Next
            End If
            If VbIdentifierRefToken IsNot Nothing Then
                'Prefix the reference with each deleted import name and see
                'whether the name resolves.
                For Each vbIdent As String In VBFile.DeletedImportNames
                    VbIdentifierName = vbIdent & "." & VbIdentifierRefToken.ToTargetLanguage("")
                    Dim VbIdentifierRefToken2 = New IdentifierReferenceToken(LogicalLine.FirstLogicalToken.LogicalLineTokenCollection, 99, VbIdentifierName, False, 0)
                    VbIdentifierRefToken2.ResolveIdentifier(False)
                    For Each term As Term In VbIdentifierRefToken2.TermsNamed(Name())
                        If term.Definition IsNot Nothing Then
                            FixMethod = ModFixMethod.FixMethod.CS0103_Deleted_Import_Names_Less_Restrictive
                            GoTo SearchOtherModules
                        End If
                    Next
                Next
            End If

            If (after.Length > Name.Length) AndAlso
                (Mid(after, Name.Length + 1, 1) = "(") Then
                'if Name = MyArray(...)
                'and target line = " MyArray( ... )"
                'Change the parentheses to square brackets.
                Dim originalAfter = after
                Mid(after, Name.Length + 1, 1) = "["
                ' FindMatchingRightParen returning -1 means no match. The bracket is left alone
                ' when the closing paren is the second-last character and nothing precedes the
                ' name. For example, with empty before, in "Foo(x);" the paren sits at index 5 of
                ' length 7, which is a whole-statement call rather than indexing.
                Dim finalRightParens = FindMatchingRightParen(after, Name.Length)
                If finalRightParens <> -1 Then
                    If finalRightParens <> after.Length - 2 OrElse before <> "" Then
                        Mid(after, finalRightParens + 1, 1) = "]"
                        Fixed = True
                        FixMethod = ModFixMethod.FixMethod.CS0103_Replace_Parens_With_Brackets
                        Return LineBeforeColumn() & after
                    End If
                End If
                after = originalAfter
            End If


            Dim VbIdentifierLLine As LogicalLine = Nothing
            If Not VbIdentifierDef Is Nothing Then
                VbIdentifierLLine = VbIdentifierDef.LogicalLine
                'The definition is in a module: prefix the module name.
                If Not VbIdentifierLLine Is Nothing Then
                    ' A member of a module is reached without qualification in Visual Basic but
                    ' needs the module name here.
                    Dim ClassLine = VbIdentifierLLine.ContainingModuleLine
                    If Not ClassLine Is Nothing Then
                        Dim targetModuleName = ClassLine.Name.ToTargetLanguage("")
                        newLine = LineBeforeColumn() & targetModuleName & "." & after
                        FixMethod = ModFixMethod.FixMethod.CS103_ModuleName
                        Fixed = True
                        Return newLine
                    End If
                End If
            End If

            If Not VbIdentifierDef Is Nothing Then
                VbIdentifierName = VbIdentifierDef.FullName
                If VbIdentifierName <> Name Then
                    FixMethod = ModFixMethod.FixMethod.CS0103_VB_Identifier_As_Available
                    AddVbIdnetifierAsAvailable()
                    GoTo SearchOtherModules
                End If
            End If
            ' Records an alternative line built from the reference token's own value.
            AddVbIdnetifierAsAvailable()

            'Look for a member definition of the name and prefix the
            'namespace and module it is in.
            memberDefinition = FindMemberDefinition(Name())
            If memberDefinition IsNot Nothing Then
                Dim VbIdentifierLL = memberDefinition.LogicalLine
                Dim MyLL = LogicalLine()
                If VbIdentifierLL IsNot Nothing AndAlso
                   MyLL IsNot Nothing Then
                    ' The prefix comes from comparing this line's namespaces with those of the
                    ' definition. It is empty when no qualification is needed, and then only a
                    ' module name can trigger the rewrite.
                    Dim prefix = NamespacePrefix(MyLL.ContainingNamespaceLines, VbIdentifierLL.ContainingNamespaceLines)
                    Dim ClassLine = VbIdentifierLL.ContainingModuleLine
                    If (Not ClassLine Is Nothing) OrElse
                            prefix <> "" Then
                        ' When the text before the column ends in a dot, the dot and the
                        ' identifier right before it are removed, so the computed prefix replaces
                        ' the existing qualifier rather than stacking on it.
                        If LineBeforeColumn() Like "*." Then
                            newLine = Left(LineBeforeColumn(), LineBeforeColumn.Length - IdentifierLengthBackwards(Left(LineBeforeColumn(), LineBeforeColumn.Length - 1)) - 1)
                        Else
                            newLine = LineBeforeColumn()
                        End If
                        If prefix <> "" Then
                            newLine &= prefix & "."
                        End If
                        If Not ClassLine Is Nothing Then
                            newLine &= ClassLine.Name.ToTargetLanguage("") & "."
                        End If
                        newLine &= after
                        Fixed = True
                        Return newLine
                    End If
                End If

            End If
        End If

SearchOtherModules:
        If memberDefinition Is Nothing Then
            'Look into variables that exist in another module.
            Dim ModuleNames = Project.Identifiers.FindLike("*." & Name().ToUpper)
            Dim DifferentModuleNames As New ArrayList
            For Each id In ModuleNames
                Dim sameNamedIdentifier = CType(id, SameNamedIdentifierTokenCollection)
                If sameNamedIdentifier.ContentsCount > 0 Then
                    Dim moduleVariable = sameNamedIdentifier.Token(0).LogicalLine
                    If Not moduleVariable Is Nothing Then
                        Dim cls = moduleVariable.ContainingModuleLine
                        If Not cls Is Nothing AndAlso
                                Not DifferentModuleNames.Contains(cls) Then DifferentModuleNames.Add(cls)
                    End If
                End If
            Next
            ' Only a single distinct module is used. Several modules would make the prefix
            ' ambiguous, and none gives nothing to add.
            If DifferentModuleNames.Count = 1 Then
                Dim differentModuleName = CType(DifferentModuleNames(0), ModuleLine).Name.ToTargetLanguage("")
                'The identifier is found in only 1 other module.
                newLine = LineBeforeColumn() & differentModuleName & "." & after
                Fixed = True
                Return newLine
            End If
        End If

        ' An empty name means no case and no lookup found a replacement, so the base class
        ' decides.
        If VbIdentifierName = "" Then
            'The term doesn't seem to resolve to an identifier or enum.
            Return MyBase.FixLine()
        Else
            newLine = MakeNewLineFromNewIdentifier(VbIdentifierName)
            Fixed = True
            Return newLine
        End If

    End Function
    Private Sub AddVbIdnetifierAsAvailable()
        Dim VbIdentifierRefToken = IdentifierReferenceToken()
        If Not VbIdentifierRefToken Is Nothing Then
            Dim VbIdentifierName1 = VbIdentifierRefToken.Value
            Dim newLine = MakeNewLineFromNewIdentifier(VbIdentifierName1)
            AddAvailableLine(newLine)
        End If
    End Sub
    ''' <summary>
    ''' Replaces only the identifier at the start of the text after the column and keeps the rest.
    ''' For example, "dir(x)" becomes "FileSystem.Dir(x)".
    ''' </summary>
    Private Function MakeNewLineFromNewIdentifier(newIdent As String) As String
        Dim after = LineAfterColumn()
        Dim i = IdentifierLength(after)
        Dim newLine = LineBeforeColumn() & newIdent & Mid(after, i + 1)
        Return newLine
    End Function



    ''' <summary>
    ''' Picks the reference token on the target line that the error points at. It matches on the
    ''' upper-cased last term of the name. With exactly one candidate, that candidate is used.
    ''' Otherwise, if the candidates equal the occurrences before plus after the column, the one at
    ''' index n (the count before the column) is the one at the column. After that, it falls back to
    ''' the first token whose last term matches, then to the first token containing the term. It
    ''' returns Nothing when no token matches.
    ''' </summary>
    Public Function IdentifierReferenceToken() As IdentifierReferenceToken
        If TargetLine Is Nothing Then
            Return Nothing
        End If

        Dim LogicalLine0 = TargetLine.LogicalLine
        If IsNothing(LogicalLine0) Then
            Return Nothing
        End If
        'Get IdentifierReferenceToken
        Dim s = LastTermInName.ToUpper
        Dim irtc As New ArrayList
        For Each token As IdentifierReferenceToken In LogicalLine0.IdentifierReferenceTokens.Contents
            If token.TermsNamed(s).Count > 0 Then
                irtc.Add(token)
            End If
        Next
        If irtc.Count = 1 Then
            Return CType(irtc(0), IdentifierReferenceToken)
        Else
            Dim n = CountTargetLineTermMatches(LineBeforeColumn(), s)
            Dim m = CountTargetLineTermMatches(LineAfterColumn(), s)
            If irtc.Count = (n + m) Then
                Return CType(irtc(n), IdentifierReferenceToken)
            End If
            If Not LogicalLine0.IdentifierReferenceTokens Is Nothing Then
                For Each token As IdentifierReferenceToken In LogicalLine0.IdentifierReferenceTokens.Contents
                    If token.LastTerm.TermUpper = s Then
                        Return token
                    End If
                Next
            End If
            For Each token As IdentifierReferenceToken In LogicalLine0.IdentifierReferenceTokens.Contents
                If token.TermsNamed(s).Count > 0 Then
                    Return token
                End If
            Next
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Every case keys on this word taken from the compiler message.
    ''' </summary>
    Private Function Name() As String
        Return ErrorTextWord(2)
    End Function
    ''' <summary>
    ''' For example, "A.B.C" gives "C". A name without a dot is returned whole.
    ''' </summary>
    Private Function LastTermInName() As String
        Dim u = Split(Name(), ".")
        Dim s = u(UBound(u))
        Return s
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0103"
    End Function


End Class
