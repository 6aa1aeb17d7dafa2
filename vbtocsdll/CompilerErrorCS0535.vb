' Tries to repair C# error CS0535, where a converted type does not implement an interface member,
' by editing the converted routines and their target lines. FixLine tries its repairs in order: it
' renames a routine whose name differs only in case, corrects the casing of the implemented name,
' corrects a setter written where the matching getter was expected, adds an empty setter to a
' property, and rewrites an explicit "Interface.Member" signature as a public method. Three
' helpers parse names out of ErrorText. Some branches set ShouldForceFix, and ForceFix returns it.
Option Strict Off
Option Explicit On

Public Class CompilerErrorCS0535
    Inherits CSharpCompilerError
    ''' <summary>
    ''' This starts False and is set True by the rename, casing and signature repairs but not by
    ''' setter insertion. It is never reset, so once set it stays True for this instance.
    ''' </summary>
    Private ShouldForceFix As Boolean = False

    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function FixLine() As String
        'CS0535: 'M196276.modDiskVolumeInfo.VolumeInfo' does not implement interface member 'DiskDLLWrapper.DiskDLL.VolumeInfo(string, int, out bool)'
        Dim LineBefore As String = LineBeforeColumn()
        'Expected code:
        'public static void VolumeInfo(string driveLetter, int infoClass, ref bool valueStored)
        'which must match:
        'public void GetDiskDetailInfo(string Drive, int InfoClass, ref bool [Result])

        Dim LineAfter As String = LineAfterColumn()
        Dim LineBeforeChange As String = ModCSharpParsing.IdentifierStartingAt(LineAfter)
        ' This is the bare member name, with no qualifier or parameters, for example "VolumeInfo"
        ' from the error text quoted above.
        Dim InterfaceMember As String = InterfaceMemberName()
        Dim Log As LogicalLine = LogicalLine()
        ' Only aggregate lines are cast to TypeLine and scanned for routine members. A missing
        ' logical line skips straight to the later repairs.
        If Not Log Is Nothing AndAlso Log.IsAggregateLogicalLine Then
            For Each r In CType(Log, TypeLine).AllRoutineLineAbstractLines.Contents
                Dim p As RoutineLineAbstract = CType(r, RoutineLineAbstract)
                ' When the converted name matches the interface member apart from case, for
                ' example "volumeInfo" against "VolumeInfo", the routine is renamed and
                ' reconverted so that its target lines are regenerated with the new name.
                If p.Name.ToTargetLanguage("").ToUpper = InterfaceMember.ToUpper AndAlso p.Name.ToTargetLanguage("") <> InterfaceMember Then
                    p.Name.Value = InterfaceMember
                    p.ReconvertLogicalLine()
                    Fixed = True
                    ShouldForceFix = True
                    Return MyBase.FixLine
                End If
                'See if only the case is different
                Dim Interfacetoimplement As String = p.ImplementedName
                ' When the routine already names the right member in its implemented name but with
                ' the wrong case, the wrong spelling is located in the target text and replaced
                ' there.
                If Interfacetoimplement.ToUpper = InterfaceMember.ToUpper Then
                    'Ok, it implements the correct routine, but has the casing incorrect
                    'search each target line for the correct name and replace it.
                    Dim RoutineToSearch As LogicalLine = p
                    ' When the routine line produced no target lines of its own, its text lives on
                    ' the following logical line, so that line is searched instead.
                    If RoutineToSearch.TargetLines.ContentsCount = 0 Then RoutineToSearch = RoutineToSearch.NextLogicalLine
                    For Each l In RoutineToSearch.TargetLines.Contents
                        Dim tl As TargetLine = CType(l, TargetLine)
                        ' A nonzero position in the uppercased text, together with a zero result
                        ' from the exact search, means the name is present but cased differently.
                        ' Idx is 1-based, so Mid copies the wrong spelling out of the original
                        ' text.
                        Dim Idx As Integer = ModCommon.SearchTargetLineFor(tl.Text.ToUpper, InterfaceMember.ToUpper)
                        If Idx > 0 AndAlso ModCommon.SearchTargetLineFor(tl.Text, InterfaceMember) = 0 Then
                            Dim Change As String = Mid(tl.Text, Idx, InterfaceMember.Length)
                            tl.Text = ModMain.TargetLineReplace(tl.Text, Change, InterfaceMember, 0)
                            Fixed = True
                            ShouldForceFix = True
                            Return MyBase.FixLine
                        End If
                    Next
                End If
                ' Mid from character 4 drops the "get"/"set" prefix, so "get_Name" and "set_Name"
                ' both give "_Name". This catches a routine bound to the getter when the interface
                ' expects the setter, and only the property's set lines are then searched.
                If Interfacetoimplement Like "get_*" AndAlso InterfaceMember Like "set_*" AndAlso Mid(Interfacetoimplement, 4) = Mid(InterfaceMember, 4) Then
                    If p.IsPropertyLine Then
                        For Each l1 In p.LogicalLines.Contents
                            Dim ll1 As LogicalLine = CType(l1, LogicalLine)
                            If ll1.IsPropertySetLine Then
                                For Each l2 In ll1.TargetLines.Contents
                                    Dim tl As TargetLine = CType(l2, TargetLine)
                                    Dim Idx As Integer = ModCommon.SearchTargetLineFor(tl.Text.ToUpper, InterfaceMember.ToUpper)
                                    If Idx > 0 AndAlso ModCommon.SearchTargetLineFor(tl.Text, InterfaceMember) = 0 Then
                                        Dim Change As String = Mid(tl.Text, Idx, InterfaceMember.Length)
                                        tl.Text = ModMain.TargetLineReplace(tl.Text, Change, InterfaceMember, 0)
                                        Fixed = True
                                        ShouldForceFix = True
                                        Return MyBase.FixLine
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            Next
        End If

        'A property name
        Dim PName As String = PropertyName()
        ' This branch runs when the missing member is a bare "set" accessor and the current line
        ' is a class. Every matching class line is searched for the property named in the error.
        If InterfaceMemberName() = "set" AndAlso Not Log Is Nothing AndAlso Log.IsClassLine Then
            For Each allb In CType(Log, ClassLine).AllMatchingClassLines.Contents
                Dim newclass As ClassLine = CType(allb, ClassLine)
                For Each r In newclass.AllRoutineLineAbstractLines.Contents
                    Dim p As RoutineLineAbstract = CType(r, RoutineLineAbstract)
                    If p.IsPropertyLine Then
                        Dim NewPName As String = p.Name.ToTargetLanguage("")
                        ' A C# indexer appears as "this" in the error text, while the VB default
                        ' property converts as "Item", so these two names are treated as the same
                        ' property.
                        If NewPName = PName OrElse (NewPName = "Item" AndAlso PName = "this") Then
                            'Add a setter here
                            Dim lastLL As LogicalLine = CType(p.AllLogicalLines.Contents(p.AllLogicalLines.ContentsCount - 1), LogicalLine)
                            Dim lastTL As TargetLine = CType(lastLL.TargetLines.Contents(lastLL.TargetLines.ContentsCount - 1), TargetLine)
                            Dim nextTL As TargetLine = CType(lastTL.NextTargetLine, TargetLine)
                            Dim tl As TargetLine = New TargetLine("set", CType(p, LogicalLine))
                            Dim tl1 As TargetLine = New TargetLine("{", CType(p, LogicalLine))
                            Dim tl2 As TargetLine = New TargetLine("}", CType(p, LogicalLine))
                            lastTL.NextTargetLine = tl
                            tl.PreviousTargetLine = lastTL
                            tl.NextTargetLine = tl1
                            tl1.PreviousTargetLine = tl
                            tl1.NextTargetLine = tl2
                            tl2.PreviousTargetLine = tl1
                            tl2.NextTargetLine = nextTL
                            If Not nextTL Is Nothing Then nextTL.PreviousTargetLine = tl2
                            If Not p.File Is Nothing Then p.File.TargetLines.PackLines()
                            Fixed = True
                            ' The setter is added elsewhere in the file, so the current line's
                            ' text is returned unchanged instead of being passed to the base
                            ' FixLine.
                            Return LineText()
                        End If
                    End If
                Next
            Next
        End If

        'Remove the methodname from linebeforechange (keyword and the name)
        Dim FullName As String = FullyQualifiedInterfaceName()

        ' This fallback looks at every logical line reachable from the current one for a routine
        ' whose first target line is exactly two space-separated words, the second being the
        ' qualified name.
        If Not LogicalLine() Is Nothing Then
            For Each allb In Me.LogicalLine.AllLogicalLines.Contents
                Dim ll As LogicalLine = CType(allb, LogicalLine)
                If ll.IsRoutineLineAbstract Then
                    Dim p As RoutineLineAbstract = CType(ll, RoutineLineAbstract)
                    Dim proto As String = p.Name.ToTargetLanguage("")
                    ' Any exception is swallowed, for example when a routine has no target lines,
                    ' so that one routine cannot stop the scan of the rest.
                    Try
                        Dim routinesplit() As String = Split(CType(p.TargetLines.Contents(0), TargetLine).Text, " ")
                        If routinesplit.Length = 2 Then
                            'Also, assume it is a method by default... now see if it matches the full name
                            If routinesplit(1) = FullName Then
                                'Might as well fix it here
                                Dim modifiedsignature As String = "public " & routinesplit(0) & " " & Mid(FullName, InStr(FullName, ".") + 1)
                                ' For example, with FullName "IFoo.Bar", the line "void IFoo.Bar"
                                ' becomes "public void Bar": the text after the first dot is kept
                                ' and "public" is prefixed.
                                CType(p.TargetLines.Contents(0), TargetLine).Text = modifiedsignature
                                Fixed = True
                                ShouldForceFix = True
                                Return MyBase.FixLine
                            End If
                        End If
                    Catch Ex As Exception

                    End Try
                End If
            Next
        End If

        ' No repair applied, so the base class decides the outcome.
        Return MyBase.FixLine()
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return ShouldForceFix
    End Function

    ''' <summary>
    ''' Takes the second-to-last dot-separated piece of the whole error text and cuts it at "[". For
    ''' example "...'Cls.this[int].set'" gives "this[int]" and then "this". The result is "" when
    ''' the text has no dot or when parsing throws.
    ''' </summary>
    Private Function PropertyName() As String
        Try
            Dim arr() As String = Split(ErrorText, ".")
            If UBound(arr) = 0 Then Return ""  'No period means no property
            Dim retval As String = arr(UBound(arr) - 1)
            Dim pos As Integer = ModMain.SearchTargetLineFor(retval, "[", 1)
            If pos > 0 Then
                retval = Left(retval, pos - 1)
            End If
            Return retval
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns "" when the "does not implement interface member" phrase is absent. Otherwise it
    ''' keeps the text after that phrase, cuts it at "(" when "(" is not the first character, takes
    ''' the last dotted part and removes apostrophes.
    ''' </summary>
    Private Function InterfaceMemberName() As String

        Try
            Dim ErrorLine As String = ErrorText.Trim
            Dim Idx As Integer = InStr(ErrorLine, "does not implement interface member")
            If Idx = 0 Then Return ""
            ErrorLine = Mid(ErrorLine, Idx + "does not implement interface member".Length)
            Idx = InStr(ErrorLine, "(")
            If Idx > 1 Then ErrorLine = Left(ErrorLine, Idx - 1)
            Dim arr() As String = Split(ErrorLine, ".")
            Return Replace(arr(UBound(arr)), "'", "")
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Takes the last quoted segment and joins its last two dotted parts. For example
    ''' "'NS.IFoo.Bar'" gives "IFoo.Bar". There is no exception handling, so the text must contain a
    ''' quoted dotted name.
    ''' </summary>
    Private Function FullyQualifiedInterfaceName() As String
        Dim arr() As String = Split(ErrorText, "'")
        Dim arr1() As String = Split(arr(UBound(arr) - 1), ".")
        Return arr1(UBound(arr1) - 1) & "." & arr1(UBound(arr1))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0535"
    End Function
End Class
