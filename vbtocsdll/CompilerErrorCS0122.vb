''' <summary>
''' Tries to resolve a C# inaccessible-member error (CS0122) by attempting a series of repairs and
''' stopping at the first that works. FixLine first corrects a reference whose case differs from an
''' argument name, then tries to make the member's declaration public through ChangeProtectionLevel,
''' recording each member in the shared MembersFixed table so later errors for the same member need
''' no new edit. After that it tries protecting an inherited InitializeComponent, substituting the
''' definition's own name, matching or widening a named aggregate, and finally changing the case of
''' the name at the column. MemberName, InaccessibleTerm and UnqualifiedMemberName all derive from
''' the first word of the error text.
''' </summary>
Public NotInheritable Class CompilerErrorCS0122
    Inherits CSharpCompilerError

    ''' <summary>
    ''' Shared by every instance and keyed by member name, so a member whose declaration was already
    ''' widened is not edited again.
    ''' </summary>
    Shared Property MembersFixed As Hashtable

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim idt As IIdentifierDefinition

        ' An argument name may be referenced with different casing than declared; only the last
        ' dotted part of the member name is compared. E.g. reference "x.value" against argument
        ' "Value" replaces the five characters "value" at the column with "Value".
        idt = FindMemberDefinition((MemberName()))

        'This part was added to fix using the case of the identifier definition
        If idt IsNot Nothing AndAlso idt.IsArgumentNameToken Then
            Dim adt As ArgumentNameToken
            adt = DirectCast(idt, ArgumentNameToken)

            Dim argDef As String
            argDef = adt.ToTargetLanguage("")

            Dim referenceSplit() As String = Split(MemberName(), ".")

            Dim actualName As String = referenceSplit(UBound(referenceSplit))

            If actualName.ToUpper = argDef.ToUpper AndAlso actualName <> argDef Then
                'Use the case from the argument name
                Dim fixedText As String
                fixedText = LineBeforeColumn() & argDef & Mid(LineAfterColumn, actualName.Length + 1)
                Fixed = True
                Return fixedText
            End If
        End If

        ' A member widened by an earlier error needs no new edit, so the error is marked fixed
        ' with the base line.
        If MembersFixed.ContainsKey(MemberName) Then
            FixMethod = ModFixMethod.FixMethod.CS0122_Already_Changed
            Fixed = True
            Return MyBase.FixLine
        End If

        ' ChangeProtectionLevel edits the declaration, not this line, so the returned line comes
        ' from the base handler.
        If ChangeProtectionLevel() Then
            If Not MembersFixed.ContainsKey(MemberName) Then MembersFixed.Add(MemberName(), 1)
            FixMethod = ModFixMethod.FixMethod.CS0122_Change_Protection_Level
            Fixed = True
            Return MyBase.FixLine
        End If

        ' For a class line in a project of VS2005 or later with an error on InitializeComponent,
        ' the superclass's sub lines are searched for a private InitializeComponent, which is made
        ' protected and reconverted. Failures while casting or following the superclass go to
        ' HandleException, and the remaining repairs still run.
        If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater Then
            Dim ll As LogicalLine
            ll = LogicalLine()
            If ll IsNot Nothing AndAlso ll.IsClassLine AndAlso MemberName.ToUpper.Contains("INITIALIZECOMPONENT") Then
                'Try to change initcomponent to be protected
                Try
                    For Each lt As LogicalLine In DirectCast(LogicalLine, ClassLine).SuperclassToken.Definition.LogicalLine.AllSubLines.Contents
                        With DirectCast(lt, SubLine)
                            If .Name.ToTargetLanguage("").ToUpper = "INITIALIZECOMPONENT" Then
                                Dim modifiers As ModifierTokenCollection = .Modifiers
                                If modifiers IsNot Nothing AndAlso modifiers.IsPrivate Then
                                    modifiers.ForceProtected()
                                    lt.ReconvertLogicalLine()
                                    FixMethod = ModFixMethod.FixMethod.CS0122_Initialize_Component
                                    Fixed = True
                                    Return MyBase.FixLine
                                End If
                            End If
                        End With
                    Next
                Catch ex As Exception
                    Call ModMain.HandleException(ex)
                End Try
            End If
        End If

        Dim startOfLine As String
        Dim afterColumn As String

        startOfLine = LineBeforeColumn()

        afterColumn = LineAfterColumn()

        ' The name at the column is replaced by System.Xml.Schema.XmlSchema. The identifier ending
        ' at the column, as measured by IdentifierLengthBackwards, is dropped from the left part,
        ' and the identifier starting the right part is skipped, so the whole name is swapped.
        If MemberName() = "System.Data.XMLSchema" Then
            If afterColumn Like "XMLSchema *" OrElse afterColumn Like "XMLSchema)*" Then
                Dim lastDot As Integer
                lastDot = ModCSharpParsing.IdentifierLengthBackwards(startOfLine)
                Dim newText As String
                newText = ""
                If startOfLine.Length > lastDot Then
                    newText = Left(startOfLine, startOfLine.Length - lastDot)
                End If

                newText &= "System.Xml.Schema.XmlSchema"
                lastDot = ModCSharpParsing.IdentifierLength(afterColumn)
                If lastDot < afterColumn.Length Then
                    newText &= Mid(afterColumn, lastDot + 1)
                End If
                ' A rewrite identical to the current line would repeat the error, so it falls
                ' through to the next repair.
                If Not (newText = Me.LineText) Then
                    FixMethod = ModFixMethod.FixMethod.CS0122_Name_From_Definition
                    Fixed = True
                    Return newText
                End If
            End If
        End If

        Dim definitionToken As IIdentifierDefinition

        ' Same replacement as above, with the C# text of the member's resolved definition as the
        ' new name.
        definitionToken = IdentifierReferenceTokenDefinitionFor(MemberName)
        If Not (definitionToken Is Nothing) Then
            Dim lastDot As Integer
            lastDot = ModCSharpParsing.IdentifierLengthBackwards(startOfLine)
            Dim newText As String
            newText = ""
            If startOfLine.Length > lastDot Then
                newText = Left(startOfLine, startOfLine.Length - lastDot)
            End If

            newText &= DirectCast(definitionToken, IVBConverterObject).ToTargetLanguage("")
            lastDot = ModCSharpParsing.IdentifierLength(afterColumn)
            If lastDot < afterColumn.Length Then
                newText &= Mid(afterColumn, lastDot + 1)
            End If
            If Not (newText = Me.LineText) Then
                FixMethod = ModFixMethod.FixMethod.CS0122_Name_From_Definition
                Fixed = True
                Return newText
            End If
        End If

        ' If we couldn't change the access level, see if we can change
        ' the case of the name to match the definition. This deals with
        ' the case where a sub is named differently in a partial class
        Dim changedAccess As Boolean = False
        ' Scans every named aggregate line in all project files. A name that matches ignoring case
        ' but differs in case causes an immediate rewrite with the declared casing. An exact match
        ' is instead made public and reconverted, and the scan goes on, so every exact match is
        ' widened.
        If Project IsNot Nothing Then
            For Each vbf As VBFile In Project.VbFiles.Values
                For Each ll As LogicalLine In vbf.AllLogicalLines.Contents
                    If ll.IsNamedAggregateLogicalLine Then
                        Dim aggLogicalLine As NamedAggregrateLogicalLine
                        aggLogicalLine = DirectCast(ll, NamedAggregrateLogicalLine)
                        If aggLogicalLine.Name.ToTargetLanguage("").ToUpper = UnqualifiedMemberName.ToUpper Then
                            If aggLogicalLine.Name.ToTargetLanguage("") <> UnqualifiedMemberName Then
                                Dim newName As String
                                newName = startOfLine & aggLogicalLine.Name.ToTargetLanguage("")
                                ' The declared name is taken to occupy as many characters at the
                                ' column as it has itself.
                                If afterColumn.Length > aggLogicalLine.Name.ToTargetLanguage("").Length Then
                                    newName &= Mid(afterColumn, aggLogicalLine.Name.ToTargetLanguage("").Length + 1)
                                End If
                                Fixed = True
                                Return newName
                            Else
                                aggLogicalLine.Modifiers.ForcePublic()
                                aggLogicalLine.ReconvertLogicalLine()
                                changedAccess = True
                            End If
                        End If
                    End If
                Next
            Next
        End If

        If changedAccess Then
            Fixed = True
            Return MyBase.FixLine
        End If

        Dim dotSpot As Integer

        ' Last resort: changes the case at the first place the member's last term occurs after the
        ' column.
        dotSpot = InStr(afterColumn, ModMain.LastTerm(MemberName))
        If dotSpot > 0 Then
            afterColumn = ModMain.ChangeCaseAt(afterColumn, dotSpot)

            Dim newText As String
            newText = startOfLine & afterColumn
            FixMethod = ModFixMethod.FixMethod.CS0122_Change_Case
            Fixed = True
            Return newText
        End If

        Return MyBase.FixLine

    End Function

    ''' <summary>
    ''' Returns True after the first declaration it widens to public. It tries each term on the
    ''' error's logical line named by InaccessibleTerm, then the member definition found by name.
    ''' When reconversion reports False for a property whose next significant line is a Get with one
    ''' target line, that target line is forced public directly. An exception on one term is ignored
    ''' and the next term is tried.
    ''' </summary>
    Private Function ChangeProtectionLevel() As Boolean
        Dim ll As LogicalLine

        ll = LogicalLine()
        If ll Is Nothing Then Return False

        For Each t As Term In ll.TermsNamed(InaccessibleTerm)
            With t.Definition
                Try
                    If Not .LogicalLine.Modifiers.IsPublic Then
                        .LogicalLine.Modifiers.ForcePublic()
                        If .LogicalLine.ReconvertLogicalLine() = False Then
                            If .LogicalLine.IsPropertyLine Then
                                If .LogicalLine.NextSigificantLine.IsPropertyGetLine Then
                                    Dim propGet As PropertyGetLine
                                    propGet = DirectCast(.LogicalLine.NextSigificantLine, PropertyGetLine)
                                    If propGet.TargetLines.ContentsCount = 1 Then
                                        DirectCast(propGet.TargetLines(0), TargetLine).ForcePublic()
                                    End If
                                End If
                            End If
                        End If
                        ' True is returned even when reconversion reported False, since the
                        ' modifiers were already changed.
                        Return True
                    End If
                Catch ex As Exception

                End Try
            End With
        Next

        Try
            Dim memberDefinition As IIdentifierDefinition
            memberDefinition = FindMemberDefinition(MemberName())
            If memberDefinition IsNot Nothing AndAlso memberDefinition.LogicalLine IsNot Nothing Then
                With memberDefinition.LogicalLine
                    If Not .Modifiers.IsPublic Then
                        .Modifiers.ForcePublic()

                        If .ReconvertLogicalLine() = False Then
                            If .IsPropertyLine Then
                                If .NextSigificantLine.IsPropertyGetLine Then
                                    Dim propGet As PropertyGetLine
                                    propGet = DirectCast(.NextSigificantLine, PropertyGetLine)
                                    If propGet.TargetLines.ContentsCount = 1 Then
                                        DirectCast(propGet.TargetLines(0), TargetLine).ForcePublic()
                                    End If
                                End If
                            End If
                        End If
                        Return True
                    End If
                End With
            End If
        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Strips any parameter list and keeps the last dotted part, e.g. "Ns.Cls.Run(int)" gives
    ''' "Run".
    ''' </summary>
    Private Function InaccessibleTerm() As String

        Dim theID As String

        theID = MemberName()

        Dim parenSpot As Integer

        parenSpot = InStr(theID, "(")
        If parenSpot > 0 Then theID = Left(theID, parenSpot - 1)

        Dim tarr() As String

        tarr = Split(theID, ".")

        Return tarr(UBound(tarr))
    End Function

    ''' <summary>
    ''' The member is the first word of the error text, cut at any opening bracket; an empty word
    ''' returns early.
    ''' </summary>
    Private Function MemberName() As String
        Dim s As String

        s = ErrorTextWord(0)


        If s = "" Then Return s

        Return Split(s, "(")(0)

    End Function

    ''' <summary>
    ''' Last dotted part of MemberName, e.g. "Cls.Run" gives "Run".
    ''' </summary>
    Private Function UnqualifiedMemberName() As String

        Dim tarr() As String
        tarr = Split(MemberName, ".")
        Return tarr(UBound(tarr))

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0122"
    End Function

    ''' <summary>
    ''' Reports True only for the two repairs that edit a declaration's modifiers rather than this
    ''' line's text.
    ''' </summary>
    Protected Overrides Function ForceFix() As Boolean
        If FixMethod = ModFixMethod.FixMethod.CS0122_Change_Protection_Level OrElse _
            FixMethod = ModFixMethod.FixMethod.CS0122_Initialize_Component Then
            Return True
        End If
        Return False
    End Function
End Class
