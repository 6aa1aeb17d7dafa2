' Turns the lines of a Visual Basic project file into a project file for the target language,
' writing the result line by line to a StreamWriter. WriteTargetProjectFile walks m_Lines once,
' applying text substitutions and inserting extra lines along the way. It passes any reference
' section to an inner loop, which first writes the manually added and project references and then
' copies the remaining reference lines. VS2003 attribute-style lines ("Name = value") and MSBuild
' element lines are handled on separate branches chosen by IsNotVS2003 and CurrentProject. The
' loop index i is shared, and inner loops advance it to consume lines so the outer For skips them.
Imports System.IO

Partial Public Class VBProjectFile
    Inherits VBFileObject

    ''' <summary>
    ''' Reads source lines through Me(i), changes them, and writes them to sw. An exception ends the
    ''' whole pass inside HandleException, so anything already written stays in the stream.
    ''' </summary>
    Private Sub WriteTargetProjectFile(ByVal sw As StreamWriter)
        Try
            Dim l As String
            Dim i As Integer

            Dim configName As String = ""
            Dim nextLine As String = ""

            Dim titleDone As Boolean = False
            Dim customCodeGenerater As Boolean = False
            Dim internalXmlHelperAdded As Boolean = False
            Dim referencesWritten As Boolean = False

            ' A first pass finds out whether a references section exists. If it does, the manually
            ' added references are written inside it (at the StartOfReferences branch below)
            ' rather than at the first ItemGroup or Imports line.
            For i = 0 To LinesCount() - 1
                If StartOfReferences(m_Lines, i) Then
                    referencesWritten = True
                End If
            Next

            For i = 0 To LinesCount() - 1
                l = Me(i)

                ' Without a references section, the manual and project references are written
                ' once, before the first <ItemGroup> (or <Imports> for VS2003) line; that line
                ' itself is still written normally later.
                If referencesWritten = False Then
                    If WriteManuallyAddedReferencesAlone(sw, l) Then
                        referencesWritten = True
                    End If
                End If

                ' One-line lookahead used by the NoWarn merge, the <Link> detection and the
                ' PreBuildEvent check; it is empty on the last line.
                If i < LinesCount() - 1 Then
                    nextLine = Me(i + 1)
                Else
                    nextLine = ""
                End If

                If ShouldIncludeProjectFileLineInTarget(l) Then

                    If InStr(l, "$(SolutionDir)") > 0 Then
                        l = ReplaceBuildMacros(l)
                    End If


                    ' VB's Replace compares case-sensitively by default, so only these exact
                    ' spellings of the language element names are renamed.
                    l = Replace(l, "<VisualBasic", "<" & TargetLanguageNameInProjectFile & "")
                    l = Replace(l, "</VisualBasic", "</" & TargetLanguageNameInProjectFile & "")

                    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003() AndAlso IsCompactFramework Then
                        l = Replace(l, "<EVisualBasic", "<ECSHARP")
                        l = Replace(l, "</EVisualBasic", "</ECSHARP")
                    End If

                    ' VS2003 hint paths gain one extra "..\" level. Lines inside the references
                    ' loop are re-read raw from m_Lines and go through FixHintPathLine instead, so
                    ' they are not prefixed twice.
                    l = Replace(l, "HintPath = """, "HintPath = ""..\")

                    ' All four case spellings are listed because Replace is case-sensitive. Only
                    ' ".vb" followed by a quote (attribute values) or "<" (element text) is
                    ' changed, so with extension cs, RelPath = "Form1.vb" becomes RelPath =
                    ' "Form1.cs".
                    l = Replace(l, ".vb""", "." & TargetLanguageFileExtension & """")
                    l = Replace(l, ".VB""", "." & TargetLanguageFileExtension & """")
                    l = Replace(l, ".Vb""", "." & TargetLanguageFileExtension & """")
                    l = Replace(l, ".vB""", "." & TargetLanguageFileExtension & """")

                    l = Replace(l, ".vb<", "." & TargetLanguageFileExtension & "<")
                    l = Replace(l, ".VB<", "." & TargetLanguageFileExtension & "<")
                    l = Replace(l, ".Vb<", "." & TargetLanguageFileExtension & "<")
                    l = Replace(l, ".vB<", "." & TargetLanguageFileExtension & "<")

                    l = Replace(l, "VbMyResourcesResXFileCodeGenerator", "ResXFileCodeGenerator")

                    l = Replace(l, "TreatWarningsAsErrors = ""true""", "TreatWarningsAsErrors = ""false""")
                    ' Removes this GUID together with its trailing semicolon from any type-GUID
                    ' list that contains it.
                    l = Replace(l, "{c252feb5-a946-4202-b1d4-9916a0590387};", "")

                    If (CurrentProject IsNot Nothing) AndAlso CurrentProject.IsVS2005OrGreater() Then
                        ' For VS2005 and later, any <NoWarn> line is replaced by a fixed list,
                        ' with 1591 added when SupressMissingXmlComments is set. If the closing
                        ' tag sits on the next line, the one-line element is written, i+1 consumes
                        ' the closer, and Continue For skips every later step.
                        If (ApplicationSettings.SupressMissingXmlComments) AndAlso (l IsNot Nothing) AndAlso (l.Trim().ToUpper() Like "<NOWARN>*") Then
                            l = "<NOWARN>1591,660,661</NOWARN>"
                            If nextLine.Trim.ToUpper = "</NOWARN>" Then
                                sw.WriteLine(l)
                                i = i + 1
                                Continue For
                            End If
                        ElseIf (l IsNot Nothing) AndAlso (l.Trim().ToUpper() Like "<NOWARN>*") Then
                            l = "<NOWARN>660,661</NOWARN>"
                            If nextLine.Trim.ToUpper = "</NOWARN>" Then
                                sw.WriteLine(l)
                                i = i + 1
                                Continue For
                            End If
                        End If
                    End If

                    If l IsNot Nothing Then
                        If IsNotVS2003() Then
                            ' A <Compile Include="..."> followed by a <Link> child has its path
                            ' rewritten. linkStr runs from the first quote to the end minus the
                            ' final ">", e.g. "..\Shared\a.cs", and the line is rebuilt with
                            ' FixLinkedFileName's result and ">". In non-linked mode, i+=1 plus
                            ' the loop's Next skips the <Link> line.
                            If (l.Trim() Like "<Compile Include=*") AndAlso (nextLine.Trim Like "<Link>*") Then
                                Dim linkIndex As Integer = InStr(l, """")
                                Dim linkStr As String = Mid(l.TrimEnd(), linkIndex)
                                linkStr = Left(linkStr, linkStr.Length - 1)
                                l = Left(l, linkIndex - 1) & FixLinkedFileName(linkStr) & ">"
                                If ApplicationSettings.ConvertLinkedFilesToNonLinked Then
                                    i += 1
                                End If
                            End If
                        Else
                            ' VS2003 Link attributes are dropped entirely when converting linked
                            ' files to normal files; otherwise the quoted value is rewritten in
                            ' place.
                            If (l.Trim() Like "Link = *") Then
                                If ApplicationSettings.ConvertLinkedFilesToNonLinked Then
                                    Continue For
                                Else
                                    Dim linkIndex As Integer = InStr(l, """")
                                    Dim linkStr As String = Mid(l, linkIndex)
                                    l = Left(l, linkIndex - 1) & FixLinkedFileName(linkStr)
                                End If
                            End If
                        End If
                    End If

                    If IsNotVS2003() Then
                        l = Replace(l, "My Project\", "Properties\")

                        If l Is Nothing Then l = ""
                        ' WarningsAsErrors lines, opening and closing, are never written.
                        If l.Trim Like "<WarningsAsErrors>*" OrElse l.Trim = "</WarningsAsErrors>" Then
                            Continue For
                        End If

                        ' The target Import line is written at most once (guarded by titleDone),
                        ' just before </Project> or before a PropertyGroup whose first child is
                        ' PreBuildEvent, so it comes ahead of that group. It is not written for
                        ' .NET Core or .NET Standard projects.
                        If l.Trim() = "</Project>" OrElse (l.Trim() = "<PropertyGroup>" AndAlso nextLine.Trim() = "<PreBuildEvent>") Then
                            If Not titleDone AndAlso Not IsDotNetCore() AndAlso Not IsNetStandard() Then
                                sw.WriteLine(CSharpTargetLine())
                                titleDone = True
                            End If
                        End If

                        l = Replace(l, VB_PROJECT_TYPE_GUID, TARGET_PROJECT_TYPE_GUID)

                        If l Is Nothing Then l = ""
                        If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2003() Then
                            ' Inserts a single My.cs entry just before the first <Compile Include
                            ' line, guarded by customCodeGenerater.
                            If ThreadSafeObjectProviderUsed AndAlso Not customCodeGenerater AndAlso l.Trim Like "<Compile Include*" Then
                                customCodeGenerater = True
                                'Add empty My.cs file if ThreadSafeObjectProvider is used to avoid compiler error
                                sw.WriteLine("    <Compile Include=""My.cs"" />")
                            End If
                        End If

                        ' Same one-time insertion for InternalXmlHelper.cs, before the first
                        ' Compile line, for VS2008+ projects that use it.
                        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso UsesInternalXmlHelper AndAlso Not internalXmlHelperAdded AndAlso l.Trim Like "<Compile Include*" Then
                            internalXmlHelperAdded = True
                            'Add XmlHelper.cs file if InternalXmlHelper extension is used
                            sw.WriteLine("    <Compile Include=""InternalXmlHelper.cs"" />")
                        End If

                    End If


                    ' Name and value of a VS2003 "Name = value" line; the checks below that
                    ' rewrite or insert VS2003 settings key on these.
                    Dim itemName As String = ProjectFileLineName(l)
                    Dim itemValue As String = ProjectFileLineValue(l)

                    l = ConvertDefineConstants(l, i, itemName, itemValue)

                    If itemName = "WarningLevel" AndAlso itemValue = "1" Then
                        l = "                 WarningLevel = ""4"""
                    End If

                    ' Remembers the Name attribute that directly follows a "<Config" line.
                    ' OutputPath then appends it, e.g. OutputPath "bin\" in config "Debug" becomes
                    ' "bin\Debug\".
                    If itemName = "Name" AndAlso ProjectFileLineName(Me(i - 1)) = "<Config" Then
                        configName = itemValue
                    End If


                    If itemName = "OutputPath" Then
                        l = "                   OutputPath = """ & itemValue & configName & "\"""
                    End If

                    ' Each of these VS2003 settings triggers one extra attribute, written before
                    ' the current line, so the added settings land inside the same Config block.
                    If itemName = "BaseAddress" Then
                        sw.WriteLine("                  AllowUnsafeBlocks = ""false""")
                    End If

                    If itemName = "ConfigurationOverrideFile" Then
                        sw.WriteLine("                  CheckForOverFlowUnderFlow = ""false""")
                    End If

                    If itemName = "DebugSymbols" Then
                        sw.WriteLine("                  DocumentationFile = """"")
                    End If

                    If itemName = "IncrementalBuild" Then
                        sw.WriteLine("                  FileAlignment = ""4096""")
                    End If

                    If itemName = "Optimize" Then
                        sw.WriteLine("                  NoStdLib = ""false""")
                        sw.WriteLine("                  NoWarn = """"")
                    End If

                    ' The opening reference line is written first, then the manual and project
                    ' references, then following lines are copied raw from m_Lines until
                    ' EndOfReferences is true for the current l. The outer For then resumes after
                    ' the last consumed line.
                    If StartOfReferences(m_Lines, i) Then
                        sw.WriteLine(l)
                        WriteManuallyAddedAndProjectReferences(sw)
                        Do While (Not EndOfReferences(l))

                            i += 1 'goto next line

                            l = CStr(m_Lines(i))

                            l = FixHintPathLine(l)

                            If InStr(l, "$(SolutionDir)") > 0 Then
                                l = ReplaceBuildMacros(l)
                            End If

                            ' An excluded self-closing reference is skipped alone. Otherwise i
                            ' advances to its </Reference> or </COMReference> line, and the next
                            ' pass of this loop steps past it.
                            If ReferencesToExclude.Count > 0 AndAlso IsExcludedRefernce(l) Then
                                'skip all lines until a closing reference tag is found
                                Dim cm As String = Me(i).Trim.ToUpper() 'make sure you start on the reference line
                                If Not cm.EndsWith("/>") Then
                                    Do While (i <= LinesCount() - 1 AndAlso Not ((cm Like "</REFERENCE>*") OrElse (cm Like "</COMREFERENCE>*")))
                                        i += 1
                                        cm = Me(i).Trim.ToUpper
                                    Loop
                                End If
                            ElseIf (l.Trim() Like "Project = *") AndAlso (Me(i + 1).Trim() Like "Package = *") Then
                                Dim prString As String = ConvertProjectAndPackageReference(l)
                                If prString <> "" Then
                                    sw.WriteLine(prString)
                                    i += 1
                                Else
                                    'Write the line for now until we figure out a better alternative
                                    sw.WriteLine(l)
                                    ' Stops at the last line so i never moves past the end of
                                    ' m_Lines.
                                    If i = LinesCount() - 1 Then
                                        Exit Do
                                    End If
                                End If
                            ElseIf (l IsNot Nothing) AndAlso (l.Trim().ToUpper() Like "<PROJECTREFERENCE *") Then
                                'skip all lines until a closing reference tag is found
                                Do While (i <= LinesCount() - 1 AndAlso Not (Me(i).Trim.ToUpper() Like "</PROJECTREFERENCE>*"))
                                    i += 1
                                Loop
                            Else
                                sw.WriteLine(l)
                                If i = LinesCount() - 1 Then
                                    Exit Do
                                End If
                            End If 'sure its a include or reference tag
                        Loop
                    ElseIf (l IsNot Nothing) AndAlso (l.Trim().ToUpper() Like "<PROJECTREFERENCE *") Then
                        'skip all lines until a closing reference tag is found
                        Do While (i <= LinesCount() - 1 AndAlso Not (Me(i).Trim.ToUpper() Like "</PROJECTREFERENCE>*"))
                            i += 1
                        Loop
                    Else

                        ' May write a CustomToolNamespace line ahead of the current line, so it
                        ' ends up inside the same element.
                        AddCustomToolNamespaceToDataset(i, sw)

                        sw.WriteLine(l)
                    End If
                End If
            Next

        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only after writing the references at an exact trimmed "&lt;ItemGroup&gt;"
    ''' (MSBuild) or "&lt;Imports&gt;" (VS2003) line; the caller then stops calling it.
    ''' </summary>
    Private Function WriteManuallyAddedReferencesAlone(ByVal sw As StreamWriter, ByVal l As String) As Boolean

        If IsNotVS2003() Then
            If l.Trim <> "<ItemGroup>" Then
                Return False
            End If
        Else
            If l.Trim <> "<Imports>" Then
                Return False
            End If

        End If
        WriteManuallyAddedAndProjectReferences(sw)

        Return True
    End Function

    ''' <summary>
    ''' Matches Reference, COMReference and ProjectReference Include lines. The name is the first
    ''' quoted part of the uppercased line, e.g. &lt;Reference Include="System.Xml" /&gt; gives
    ''' "SYSTEM.XML", and it is compared exactly against each ReferencesToExclude entry. A parse
    ''' error counts as not excluded.
    ''' </summary>
    Private Function IsExcludedRefernce(ByVal l As String) As Boolean
        Try
            Dim tl As String = l.Trim.ToUpper

            If tl Like "<*REFERENCE INCLUDE*" Then
                Dim arr() As String = Split(tl, """")
                If arr.Length > 1 Then
                    Dim name As String = arr(1)
                    For Each item As String In Me.ReferencesToExclude
                        If item = name Then
                            Return True
                        End If
                    Next item
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False 'failed to parse reference name, just leave it
        End Try

    End Function


    ''' <summary>
    ''' Picks the target-language Import line. Silverlight projects get the v3.0 targets when
    ''' ToolsVersion is "3.5", and the $(SilverlightVersion) targets otherwise.
    ''' </summary>
    Private Function CSharpTargetLine() As String
        If Me.IsSilverlightProject() Then
            If ToolsVersion = "3.5" Then
                Return "  <Import Project=""$(MSBuildExtensionsPath32)\Microsoft\Silverlight\v3.0\Microsoft.Silverlight.CSharp.targets"" />"
            Else
                Return "  <Import Project=""$(MSBuildExtensionsPath32)\Microsoft\Silverlight\$(SilverlightVersion)\Microsoft.Silverlight.CSharp.targets"" />"
            End If
        Else
            ' A project that imports the WindowsXaml VB targets gets the matching C# WindowsXaml
            ' targets.
            Dim lookForLine As String = "<Import Project=""$(MSBuildExtensionsPath)\Microsoft\WindowsXaml\v$(VisualStudioVersion)\Microsoft.Windows.UI.Xaml.VisualBasic.targets"" />"
            For Each line As String In m_Lines
                If InStr(line, lookForLine) > 0 Then
                    Return "  <Import Project=""$(MSBuildExtensionsPath)\Microsoft\WindowsXaml\v$(VisualStudioVersion)\Microsoft.Windows.UI.Xaml.CSharp.targets"" />"
                End If
            Next 'scan VB project file for custom target line
            ' Default import; with IsCompactFramework it becomes
            ' Microsoft.CompactFramework.CSharp.targets.
            Return "<Import Project=""$(MSBuildBinPath)/Microsoft." & CStr(IIf(Me.IsCompactFramework, "CompactFramework.", "")) & "CSharp.targets"" />"
        End If
    End Function

    ''' <summary>
    ''' Acts only when line i names MSDataSetGenerator and RootNamespace is non-empty. It looks
    ''' ahead up to nine lines, stopping at the end of the element, and writes nothing if a
    ''' CustomToolNamespace already exists there.
    ''' </summary>
    Private Sub AddCustomToolNamespaceToDataset(ByVal i As Integer, ByVal sw As StreamWriter)
        Try
            If RootNamespace = "" Then Exit Sub
            Dim l As String

            l = Me(i).ToUpper

            If InStr(l, "MSDATASETGENERATOR") = 0 Then Exit Sub

            ' Spaces are removed so Generator = "MSDataSetGenerator" compares equal to
            ' GENERATOR="MSDATASETGENERATOR"; any other form containing the text goes to
            ' ShouldntGetHere.
            l = Replace(l, " ", "")

            If l = "GENERATOR=""MSDATASETGENERATOR""" Then
                Dim j As Integer = i + 1
                Do While (Me(j).Trim <> "/>") AndAlso (j <= LinesCount() - 1) AndAlso (j < i + 10)
                    If InStr(Me(j).ToUpper, "CUSTOMTOOLNAMESPACE") > 0 Then
                        Exit Sub
                    End If
                    j += 1
                Loop
                l = String.Format("CustomToolNamespace = ""{0}""", RootNamespace)
                sw.WriteLine(l)
            ElseIf l = "<GENERATOR>MSDATASETGENERATOR</GENERATOR>" Then
                Dim j As Integer = i + 1
                Do While (Me(j).ToUpper.Trim() <> "</NONE>") AndAlso (Me(j).ToUpper.Trim() <> "</CONTENT>") AndAlso (j <= LinesCount() - 1) AndAlso (j < i + 10)
                    If InStr(Me(j).ToUpper, "CUSTOMTOOLNAMESPACE") > 0 Then
                        Exit Sub
                    End If
                    j += 1
                    ' Breaks into an attached debugger when the element runs longer than five
                    ' lines; it has no effect without a debugger.
                    If j > i + 5 AndAlso System.Diagnostics.Debugger.IsAttached Then
                        System.Diagnostics.Debugger.Break()
                    End If
                Loop
                l = String.Format("<CustomToolNamespace>{0}</CustomToolNamespace>", RootNamespace)
                sw.WriteLine(l)
            Else
                ShouldntGetHere()
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the DefineDebug and DefineTrace lines that follow into DefineConstants. Example:
    ''' "FOO=1,BAR=0" followed by DefineDebug "true" and DefineTrace "true" gives "FOO;DEBUG;TRACE".
    ''' Only the two lines directly after are checked, and other lines are returned unchanged.
    ''' </summary>
    Private Function ConvertDefineConstants(ByVal l As String, ByVal i As Integer, ByVal lineName As String, ByVal lineValue As String) As String
        Dim dcSt As String = ""
        Dim newl As String = l

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003() Then
            If lineName = "DefineConstants" Then
                Dim nextLine As String = Me(i + 1)
                Dim next2Line As String = Me(i + 2)

                dcSt = lineValue
                dcSt = RemoveConstantValues(dcSt)

                If ProjectFileLineName(nextLine).ToUpper = "DEFINEDEBUG" AndAlso ProjectFileLineValue(nextLine).ToUpper = "TRUE" Then
                    If dcSt = "" Then
                        dcSt = "DEBUG"
                    Else
                        dcSt = dcSt & ";DEBUG"
                    End If
                End If

                If ProjectFileLineName(next2Line).ToUpper = "DEFINETRACE" AndAlso ProjectFileLineValue(next2Line).ToUpper = "TRUE" Then
                    If dcSt = "" Then
                        dcSt = "TRACE"
                    Else
                        dcSt = dcSt & ";TRACE"
                    End If
                End If

                newl = "                 DefineConstants = """ & dcSt & """"

            End If
        Else
            If ElementName(l).ToUpper = "DEFINECONSTANTS" Then

                dcSt = RemoveConstantValues(ElementValue(l))

                Dim nextLine As String = Me(i + 1)
                Dim next2Line As String = Me(i + 2)

                If ElementName(nextLine).ToUpper = "DEFINEDEBUG" AndAlso ElementValue(nextLine).ToUpper = "TRUE" Then
                    If dcSt = "" Then
                        dcSt = "DEBUG"
                    Else
                        dcSt = dcSt & ";DEBUG"
                    End If
                End If

                If ElementName(next2Line).ToUpper = "DEFINETRACE" AndAlso ElementValue(next2Line).ToUpper = "TRUE" Then
                    If dcSt = "" Then
                        dcSt = "TRACE"
                    Else
                        dcSt = dcSt & ";TRACE"
                    End If
                End If

                ' Indentation is fixed at four spaces, and the closing tag is added only if the
                ' original line had one.
                newl = "    <DefineConstants>" & dcSt
                If l.ToUpper.Contains("</DEFINECONSTANTS>") Then
                    newl = newl & "</DefineConstants>"
                End If

            End If
        End If
        Return newl
    End Function

    ''' <summary>
    ''' Splitting on "&lt;" and "&gt;" turns "&lt;Optimize&gt;true&lt;/Optimize&gt;" into "",
    ''' "Optimize", "true", "/Optimize", "". The name is item 1, and ElementValue takes item 2. A
    ''' line that does not start with "&lt;" gives "".
    ''' </summary>
    Private Function ElementName(ByVal line As String) As String
        Try
            If line Is Nothing Then
                Return ""
            End If
            Dim items() As String = line.Trim.Split(New Char() {"<"c, ">"c})
            If items.Length > 1 AndAlso items(0) = "" Then
                Return items(1)
            Else
                Return ""
            End If
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Private Function ElementValue(ByVal line As String) As String
        Dim items() As String = line.Trim.Split(New Char() {"<"c, ">"c})
        If items.Length > 2 AndAlso items(0) = "" Then
            Return items(2)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Splits on ";", "," or ":". An item of the form name=value is dropped when the value is "0"
    ''' or "false", and otherwise only the name is kept. Items without "=", or with more than one,
    ''' are kept whole. The result is joined with ";", and empty input gives "".
    ''' </summary>
    Private Function RemoveConstantValues(ByVal constants As String) As String
        Dim dcSt As String = ""

        Dim dcArr() As String = constants.Split(New Char() {";"c, ","c, ":"c})
        For Each item As String In dcArr
            Dim itemArr() As String = Split(item, "=")
            If itemArr.Length = 2 Then
                Dim val As String = Trim(itemArr(1))
                If val = "0" OrElse val.ToUpper = "FALSE" Then
                    Continue For
                End If
            End If
            If dcSt = "" Then
                dcSt = itemArr(0)
            Else
                dcSt = dcSt & ";" & itemArr(0)
            End If
        Next
        Return dcSt
    End Function

    ''' <summary>
    ''' For Project = "{guid}", Split gives "Project = ", "{guid}", "", so the second-to-last piece
    ''' is the GUID text. It is compared exactly with each reference's ProjectGuid, and the two
    ''' result lines are joined by vbCrLf. The result is empty on no match or on error.
    ''' </summary>
    Private Function ConvertProjectAndPackageReference(ByVal projectLine As String) As String
        Try
            Dim items() As String = Split(projectLine, """")
            Dim refGuid As String = items(UBound(items) - 1)
            For Each r As AssemblyReference In Me.References.Contents
                If r.ProjectGuid = refGuid Then
                    Return "AssemblyName = """ & r.Name & """" & vbCrLf & "HintPath = """ & r.FileName & """"
                End If
            Next
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Adds one more "..\" level to relative hint paths. Mid from 16 skips the 15 characters of
    ''' `HintPath = "..\`, so `HintPath = "..\lib\a.dll"` becomes `HintPath = "..\..\lib\a.dll"`,
    ''' with its indentation dropped. Element lines keep their indentation.
    ''' </summary>
    Private Function FixHintPathLine(ByVal l As String) As String
        Try
            If l.Trim Like "HintPath = ""..\*" Then
                'HintPath = ..\..\foo.dll
                'It should start with "HintPath = ..\..\"
                Return "HintPath = ""..\..\" & Mid(l.Trim, 16)
            ElseIf l.Trim Like "<HintPath>..*" Then
                Return Replace(l, "<HintPath>..", "<HintPath>..\..")
            Else
                Return l
            End If
        Catch
            Return l
        End Try
    End Function

    ''' <summary>
    ''' Quotes are removed first. In non-linked mode only the text after the position InStrLast
    ''' returns for "\" is kept, e.g. "..\Shared\a.cs" becomes "a.cs". Otherwise the full path is
    ''' resolved and its file name is placed under the folder from BuildLinkedFileTargetFolder. The
    ''' result is always re-quoted.
    ''' </summary>
    Private Function FixLinkedFileName(ByVal linkedFileName As String) As String
        Dim l As String = Replace(linkedFileName, """", "")
        Dim index As Integer = InStrLast(l, "\")

        If ApplicationSettings.ConvertLinkedFilesToNonLinked Then
            l = Mid(l, index + 1)
        Else

            l = GetFullFileNameFromRelative(l)
            l = BuildLinkedFileTargetFolder(Path.GetDirectoryName(l)) & Path.GetFileName(l)
        End If
        l = """" & l & """"

        Return l
    End Function

End Class
