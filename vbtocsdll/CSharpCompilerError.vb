Imports System.Data.SqlClient

''' <summary>
''' Base for compiler errors reported against the converted C# files. Each error is tied to the C#
''' target line it was reported on (and through it to the VB logical line it came from). Fix asks
''' the subclass for a new line (FixLine, or RefixLine when the line was already tried), records the
''' change in the target line's Fixes and stores the error and its notes in the database.
''' </summary>
Public MustInherit Class CSharpCompilerError
    Inherits CompilerErrorAbstract

#Region "Members"
    Private m_TargetLine As TargetLine
    Private m_Fixed As Boolean
    Private m_FixMethod As ModFixMethod.FixMethod = ModFixMethod.FixMethod.Undefined
    Private m_Refix As Boolean
    Private m_TextBefore As String
    Private m_TextAfter As String
    Private m_NbrUsedLines As Integer
    Private m_NbrAvailableLines As Integer
    ''' <summary>
    ''' Notes queued by InsertConversionNote; InsertNote writes and clears them.
    ''' </summary>
    Private m_Notes As New List(Of ConversionNote)
#End Region

#Region "New"
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The target line and its text are found here, because CompilerResults asks ShouldIgnore right
    ''' after construction and some subclasses look at LineText there.
    ''' </summary>
    Protected Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
        m_TargetLine = FindTargetLine()
        If m_TargetLine IsNot Nothing Then
            m_LineText = m_TargetLine.Text
        End If
    End Sub

    ''' <summary>
    ''' The target line that holds line ce.Line of the converted file of VBFile, or Nothing. The file
    ''' was written along the NextTargetLine links, each text on its own line(s)
    ''' (VBFile.WriteTargetLinesTo); a fix may have left line breaks in a text.
    ''' </summary>
    Private Function FindTargetLine() As TargetLine
        Try
            If CompilerError Is Nothing OrElse CompilerError.Line <= 0 OrElse VBFile Is Nothing OrElse VBFile.TargetLines Is Nothing Then
                Return Nothing
            End If
            Dim t As BasicTargetLine = VBFile.TargetLines.First
            Dim lastLine As Integer = 0
            Do While t IsNot Nothing
                lastLine += 1
                If t.Text IsNot Nothing Then lastLine += t.Text.Split(ControlChars.Lf).Length - 1
                If lastLine >= CompilerError.Line Then Exit Do
                t = t.NextTargetLine
            Loop
            If TypeOf t Is TargetLine Then Return CType(t, TargetLine)
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return Nothing
    End Function
#End Region

#Region "Overridables"
    ''' <summary>
    ''' Returns the corrected line. The default is no fix: the line comes back unchanged and Fixed
    ''' stays as it is.
    ''' </summary>
    Public Overridable Function FixLine() As String
        Return LineText()
    End Function

    ''' <summary>
    ''' Called instead of FixLine when an earlier fix of this error already produced the current
    ''' text, so a subclass can try something else the second time.
    ''' </summary>
    Public Overridable Function RefixLine() As String
        Return FixLine()
    End Function

    ''' <summary>
    ''' True when the fix was made elsewhere (a reference added, another line reconverted) and the
    ''' line itself comes back unchanged; Fix then still reports a change when Fixed is set.
    ''' </summary>
    Protected Overridable Function ForceFix() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Errors that are still fixed after the code has been formatted.
    ''' </summary>
    Public Overridable Function IsPostFormattingCompilerError() As Boolean
        Return False
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        Return False
    End Function

    Public Overrides Function LogicalLine() As LogicalLine
        If TargetLine Is Nothing Then
            Return Nothing
        End If
        Return TargetLine.LogicalLine
    End Function
#End Region

#Region "Properties"
    Public Property TargetLine As TargetLine
        Get
            Return m_TargetLine
        End Get
        Set(value As TargetLine)
            m_TargetLine = value
        End Set
    End Property

    Public Property Fixed As Boolean
        Get
            Return m_Fixed
        End Get
        Set(value As Boolean)
            m_Fixed = value
        End Set
    End Property

    Public Property FixMethod As ModFixMethod.FixMethod
        Get
            Return m_FixMethod
        End Get
        Set(value As ModFixMethod.FixMethod)
            m_FixMethod = value
        End Set
    End Property

    ''' <summary>
    ''' True when the last fix came from RefixLine.
    ''' </summary>
    Public Property Refix As Boolean
        Get
            Return m_Refix
        End Get
        Set(value As Boolean)
            m_Refix = value
        End Set
    End Property

    Public ReadOnly Property TextBefore As String
        Get
            If m_TextBefore Is Nothing Then Return LineText()
            Return m_TextBefore
        End Get
    End Property

    Public ReadOnly Property TextAfter As String
        Get
            If m_TextAfter Is Nothing Then Return TextBefore
            Return m_TextAfter
        End Get
    End Property

    Public Function VBLineNbr() As Integer
        If LogicalLine() Is Nothing Then Return 0
        Return LogicalLine.LineNumber
    End Function

    Public Function VBLineText() As String
        If LogicalLine() Is Nothing Then Return ""
        Return LogicalLine.Text
    End Function

    ''' <summary>
    ''' The line up to the error column. With column 0 or less this is empty.
    ''' </summary>
    Public Function LineBeforeColumn() As String
        If Column() <= 1 Then Return ""
        Return Left(LineText(), Column() - 1)
    End Function

    ''' <summary>
    ''' The line from the error column on. When Column is 0, this is the whole line, untrimmed.
    ''' </summary>
    Public Function LineAfterColumn() As String
        If Column() <= 1 Then Return LineText()
        Return Mid(LineText(), Column())
    End Function

    ''' <summary>
    ''' Word i (from 0) of the error text split at blanks, with quotes removed. csc quotes names as
    ''' 'name', mcs as `name'. Empty when there is no such word.
    ''' </summary>
    Public Function ErrorTextWord(ByVal i As Integer) As String
        Dim words() As String = Split(ErrorText(), " ")
        If i < 0 OrElse i > UBound(words) Then Return ""
        Return Replace(Replace(words(i), "'", ""), "`", "")
    End Function
#End Region

#Region "Fix"
    ''' <summary>
    ''' Applies this error's fix to its target line. Returns True when the line changed, or when the
    ''' fix was made elsewhere (Fixed and ForceFix).
    ''' </summary>
    Public Function Fix() As Boolean
        Try
            If TargetLine Is Nothing Then Return False

            Dim before As String = TargetLine.Text
            m_LineText = before
            Dim after As String

            ' The current text came from an earlier fix of this same error, which didn't help.
            If TargetLine.LineAlreadyTried(before) AndAlso TargetLine.Fixes.ErrorNumberOccurences(ErrorNumberAsInteger()) > 0 Then
                Refix = True
                after = RefixLine()
            Else
                Refix = False
                after = FixLine()
            End If
            If after Is Nothing Then after = before
            ' Some fixers change the line object itself and return the old text.
            If after = before AndAlso TargetLine.Text <> before Then after = TargetLine.Text

            ' No new text (or one already tried): take a line offered through AddAvailableLine.
            If (after = before OrElse (after <> before AndAlso TargetLine.LineAlreadyTried(after))) AndAlso Not (Fixed AndAlso ForceFix()) Then
                Dim alternative As String = NextAvailableLine(before)
                If alternative IsNot Nothing Then
                    after = alternative
                    Fixed = True
                End If
            End If

            Dim changed As Boolean = (after <> before) OrElse (Fixed AndAlso ForceFix())
            If changed Then
                Dim fx As New CompilerErrorFix
                fx.CompilerError = Me
                fx.TextBefore = before
                fx.TextAfter = after
                fx.NbrUsedLines = TargetLine.UsedLines.Count
                fx.NbrAvailableLines = AvailableLineCount()
                TargetLine.Fixes.Add(fx)
                fx.Update()
                TargetLine.Text = after
            End If
            Return changed
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Offers another candidate text for the target line; Fix uses it when FixLine gives none.
    ''' </summary>
    Public Sub AddAvailableLine(ByVal text As String)
        If TargetLine Is Nothing OrElse text Is Nothing Then Return
        If text = TargetLine.Text Then Return
        If Not TargetLine.AvailableLines.ContainsKey(text) AndAlso Not TargetLine.UsedLines.ContainsKey(text) Then
            TargetLine.AvailableLines.Add(text, ErrorNumber())
        End If
    End Sub

    ''' <summary>
    ''' The number of offered lines not used yet.
    ''' </summary>
    Public Function AvailableLineCount() As Integer
        If TargetLine Is Nothing Then Return 0
        Dim n As Integer = 0
        For Each s As String In TargetLine.AvailableLines.Keys
            If Not TargetLine.UsedLines.ContainsKey(s) Then n += 1
        Next
        Return n
    End Function

    ''' <summary>
    ''' Takes the first offered line not used and not tried yet, marks it used and returns it; Nothing
    ''' when there is none.
    ''' </summary>
    Private Function NextAvailableLine(ByVal current As String) As String
        Dim keys As New List(Of String)
        For Each s As String In TargetLine.AvailableLines.Keys
            keys.Add(s)
        Next
        keys.Sort(StringComparer.Ordinal)
        For Each s As String In keys
            If Not TargetLine.UsedLines.ContainsKey(s) Then
                TargetLine.UsedLines.Add(s, ErrorNumber())
                If s <> current AndAlso Not TargetLine.LineAlreadyTried(s) Then
                    Return s
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The fix recorded last on this target line, or Nothing.
    ''' </summary>
    Public Function LastCompilerErrorFix() As CompilerErrorFix
        If TargetLine Is Nothing OrElse TargetLine.Fixes.ContentsCount = 0 Then Return Nothing
        Return CType(TargetLine.Fixes.Contents(TargetLine.Fixes.ContentsCount - 1), CompilerErrorFix)
    End Function

    Public Sub UpdateFrom(ByVal fix As CompilerErrorFix)
        m_TextBefore = fix.TextBefore
        m_TextAfter = fix.TextAfter
        m_NbrUsedLines = fix.NbrUsedLines
        m_NbrAvailableLines = fix.NbrAvailableLines
    End Sub

    ''' <summary>
    ''' Compiles the project again with newLine in place of the target line and returns the errors
    ''' of that compile on this line. The target line and its file are restored afterwards.
    ''' </summary>
    Public Function SeparateCompileWithTargetLine(ByVal newLine As String) As List(Of CompilerErrorAbstract)
        Dim result As New List(Of CompilerErrorAbstract)
        If TargetLine Is Nothing OrElse Project Is Nothing OrElse Project.Compiler Is Nothing Then Return result
        Dim saved As String = TargetLine.Text
        Try
            TargetLine.Text = newLine
            VBFile.RewriteTargetLines()
            Dim cr As CompilerResults = Project.Compiler.SeperateCompileProjectWithFramework()
            If cr IsNot Nothing Then
                For Each cea As CompilerErrorAbstract In cr.CompilerErrors.Contents
                    If cea.CompilerError.Line = CompilerError.Line AndAlso cea.CompilerError.FileName = CompilerError.FileName Then
                        result.Add(cea)
                    End If
                Next
            End If
        Catch ex As Exception
            HandleException(ex)
        Finally
            TargetLine.Text = saved
            Try
                VBFile.RewriteTargetLines()
            Catch ex As Exception
                HandleException(ex)
            End Try
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Adds a reference to the assembly when the project lacks it, as CS0012 does. True when added.
    ''' </summary>
    Public Function AddMissingAssembly(ByVal assemblyName As String) As Boolean
        If Project Is Nothing OrElse Project.References.ContainsAssemblyNamed(assemblyName) Then Return False
        Dim ar As New AssemblyReference()
        ar.AssemblyName = assemblyName
        ar.Name = ar.AssemblyName
        ar.ManuallyAdded = True
        ar.Project = Project
        Project.References.Add(ar)
        Project.ConvertProjectFile()
        If Project.Compiler IsNot Nothing Then
            Project.Compiler.CompilerParameters = Nothing
        End If
        Return True
    End Function

    Public Sub ErrorFixingCompilerError(ByVal message As String)
        If Project IsNot Nothing Then
            Project.RaiseConversionEvent(ConversionEventType.ErrorFixingCompilerError, Me, Nothing, message)
        End If
    End Sub
#End Region

#Region "Identifier lookups"
    ''' <summary>
    ''' The identifier references of the VB line whose text is name (compared without case).
    ''' </summary>
    Public Function IdentifierReferenceTokensFor(ByVal name As String) As ArrayList
        Dim result As New ArrayList
        Dim ll As LogicalLine = LogicalLine()
        If ll Is Nothing OrElse name Is Nothing OrElse ll.IdentifierReferenceTokens Is Nothing Then Return result
        For Each t As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
            If String.Compare(t.Value, name, True) = 0 Then
                result.Add(t)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' The definition of the first reference named name that has one, or Nothing.
    ''' </summary>
    Public Function IdentifierReferenceTokenDefinitionFor(ByVal name As String) As IIdentifierDefinition
        For Each t As IdentifierReferenceToken In IdentifierReferenceTokensFor(name)
            If t.Definition IsNot Nothing Then Return t.Definition
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The definition of the term of the VB line that name (possibly dotted) ends with.
    ''' </summary>
    Public Function TermDefinitionFor(ByVal name As String) As IIdentifierDefinition
        Dim d As IIdentifierDefinition = IdentifierReferenceTokenDefinitionFor(name)
        If d IsNot Nothing Then Return d
        Dim ll As LogicalLine = LogicalLine()
        If ll Is Nothing OrElse name Is Nothing OrElse ll.IdentifierReferenceTokens Is Nothing Then Return Nothing
        Dim parts() As String = Split(name, ".")
        Dim lastPart As String = parts(UBound(parts)).ToUpper
        For Each t As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
            For Each tm As Term In t.TermsNamed(lastPart)
                If tm.Definition IsNot Nothing Then Return tm.Definition
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The VB spelling of the term named like name (compared without case): the name of its
    ''' definition when resolved, else the term as written. Empty when the line has no such term.
    ''' </summary>
    Public Function MatchingVbTerm(ByVal name As String) As String
        Dim ll As LogicalLine = LogicalLine()
        If ll Is Nothing OrElse name Is Nothing OrElse ll.IdentifierReferenceTokens Is Nothing Then Return ""
        For Each t As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
            For Each tm As Term In t.TermsNamed(name.ToUpper)
                If tm.Definition IsNot Nothing AndAlso tm.Definition.FullName <> "" Then
                    Dim parts() As String = Split(tm.Definition.FullName, ".")
                    If String.Compare(parts(UBound(parts)), name, True) = 0 Then Return parts(UBound(parts))
                End If
                Return tm.Term
            Next
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Resolves name (a member, or Type.Member) as a VB reference in the context of this error's
    ''' line; falls back to a referenced type of that name. Nothing when it doesn't resolve.
    ''' </summary>
    Public Function FindMemberDefinition(ByVal name As String) As IIdentifierDefinition
        Try
            If name Is Nothing OrElse name = "" Then Return Nothing
            Dim ll As LogicalLine = LogicalLine()
            If ll IsNot Nothing AndAlso ll.FirstLogicalToken IsNot Nothing Then
                Dim irt As New IdentifierReferenceToken(ll.FirstLogicalToken.LogicalLineTokenCollection, 99, name, False, 0)
                irt.ResolveForCompilerErrorCorrection(True)
                If irt.Definition IsNot Nothing Then Return irt.Definition
                If irt.LastTerm IsNot Nothing AndAlso irt.LastTerm.Definition IsNot Nothing Then Return irt.LastTerm.Definition
            End If
            Return ModMain.DefinitionForType(name)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The C# type of the parameter the argument at the error column is passed to (else of the
    ''' argument itself); "T" when it can't be found.
    ''' </summary>
    Public Function ArgumentType() As String
        Try
            Dim arg As String = Left(LineAfterColumn(), ModCSharpParsing.ArgLength(LineAfterColumn())).Trim
            If arg Like "ref *" OrElse arg Like "out *" Then arg = Mid(arg, 5).Trim
            Dim ll As LogicalLine = LogicalLine()
            If ll IsNot Nothing AndAlso ll.IdentifierReferenceTokens IsNot Nothing Then
                For Each t As IdentifierReferenceToken In ll.IdentifierReferenceTokens.Contents
                    If String.Compare(t.Value, arg, True) = 0 OrElse t.ToTargetLanguage("") = arg Then
                        Dim d As IIdentifierDefinition = t.ArgumentType()
                        If d Is Nothing Then d = t.Type
                        If d IsNot Nothing Then Return CType(d, IVBConverterObject).ToTargetLanguage("")
                    End If
                Next
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return "T"
    End Function

    ''' <summary>
    ''' An argument can be passed by ref/out when it is a plain variable, field or array element:
    ''' a (dotted) identifier, optionally indexed, and no call, literal or operator.
    ''' </summary>
    Public Function CanBePassedAsRefArgument(ByVal arg As String) As Boolean
        Dim s As String = arg.Trim
        If s Like "ref *" OrElse s Like "out *" Then s = Mid(s, 5).Trim
        If s = "" Then Return False
        Dim n As Integer = ModCSharpParsing.IdentifierLength(s)
        If n = 0 Then Return False
        If n = s.Length Then Return Not ModCommon.IsCSharpReservedWord(s) OrElse s = "this"
        ' An element access: identifier[...] with nothing after the bracket.
        If Mid(s, n + 1, 1) = "[" AndAlso ModCSharpParsing.ExpressionLength(s, ModCSharpParsing.CSharpOperatorPrecedenceEnum.Unary) = s.Length AndAlso Right(s, 1) = "]" Then
            Return True
        End If
        Return False
    End Function
#End Region

#Region "Notes"
    ''' <summary>
    ''' Queues a note for this error's line; InsertNote writes it with the line texts of the fix.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, Optional ByVal text As String = "")
        m_Notes.Add(New ConversionNote(noteType, 0, 0, 0, "", text, 0, "", True))
    End Sub

    ''' <summary>
    ''' Queues a note whose place and texts are given by the caller.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal noteType As ModConversionNoteType.ConversionNoteType, ByVal fileId As Integer, ByVal projectId As Integer, ByVal lineNbr As Integer, ByVal beforeLineText As String, ByVal afterLineText As String, ByVal vbLineNbr As Integer, ByVal vbLineText As String)
        m_Notes.Add(New ConversionNote(noteType, fileId, projectId, lineNbr, beforeLineText, afterLineText, vbLineNbr, vbLineText, False))
    End Sub

    ''' <summary>
    ''' Writes the queued notes and clears the queue. Short-form notes get this error's file, line and
    ''' the texts before and after the fix; a note text given with them follows the new line.
    ''' </summary>
    Public Sub InsertNote()
        Try
            For Each n As ConversionNote In m_Notes
                If n.UpdateAfterFix Then
                    Dim text As String = n.AfterLineText
                    If VBFile IsNot Nothing Then n.FileId = VBFile.Id
                    If Project IsNot Nothing Then n.ProjectId = Project.Id
                    If CompilerError IsNot Nothing Then n.LineNbr = CompilerError.Line
                    n.BeforeLineText = TextBefore
                    n.AfterLineText = TextAfter
                    If text <> "" Then n.AfterLineText = TextAfter & "  // " & text
                    n.VBLineNbr = VBLineNbr()
                    n.VBLineText = VBLineText()
                End If
                n.Insert()
                ' The converting form counts the notes the database gets by this event.
                If Project IsNot Nothing AndAlso ModDatabase.ShouldReportNote(n.ConversionNoteTypeId) Then Project.RaiseConversionEvent(ConversionEventType.ConversionNote, n.ConversionNoteTypeId, Nothing, "")
            Next
            m_Notes.Clear()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region

#Region "Database"
    Private Shared _DataTable As DataTable
    Private Shared _SqlBulkCopy As SqlBulkCopy

    ''' <summary>
    ''' Rows for the bulk insert into table CompilerError (SQL Server only).
    ''' </summary>
    Private Shared ReadOnly Property DataTable As DataTable
        Get
            If _DataTable Is Nothing Then
                _DataTable = New DataTable("CompilerError")
                With _DataTable.Columns
                    .Add("ProjectId", GetType(Integer))
                    .Add("FileId", GetType(Integer))
                    .Add("CompilerErrorTypeId", GetType(Integer))
                    .Add("PassNbr", GetType(Integer))
                    .Add("Column", GetType(Integer))
                    .Add("ErrorNumber", GetType(String))
                    .Add("ErrorText", GetType(String))
                    .Add("FileName", GetType(String))
                    .Add("IsWarning", GetType(Boolean))
                    .Add("LineNbr", GetType(Integer))
                    .Add("VBLineNbr", GetType(Integer))
                    .Add("VBLineText", GetType(String))
                    .Add("BeforeLineText", GetType(String))
                    .Add("AfterLineText", GetType(String))
                    .Add("NbrUsedLines", GetType(Integer))
                    .Add("NbrAvailableLines", GetType(Integer))
                    .Add("FixMethod", GetType(Integer))
                End With
            End If
            Return _DataTable
        End Get
    End Property

    Public Shared Sub ClearDataTableRows()
        If ApplicationSettings.IsSqlServer Then
            DataTable.Rows.Clear()
        End If
    End Sub

    Public Shared Sub DoBulkInsert()
        Try
            If ApplicationSettings.IsSqlServer Then
                If _SqlBulkCopy Is Nothing Then
                    _SqlBulkCopy = New SqlBulkCopy(ModOleDb.BulkCopyConnection)
                    _SqlBulkCopy.DestinationTableName = "CompilerError"
                    For Each dc As DataColumn In DataTable.Columns
                        _SqlBulkCopy.ColumnMappings.Add(dc.ColumnName, dc.ColumnName)
                    Next
                End If
                _SqlBulkCopy.WriteToServer(DataTable)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores this error with its pass number and the line before and after the fix.
    ''' </summary>
    Public Overrides Sub Insert()
        Try
            Dim projectId As Integer = 0
            Dim fileId As Integer = 0
            Dim passNbr As Integer = 0
            If Project IsNot Nothing Then
                projectId = Project.Id
                If Project.Compiler IsNot Nothing Then passNbr = Project.Compiler.PassNbr
            End If
            If VBFile IsNot Nothing Then fileId = VBFile.Id

            Dim typeId As Integer = ModDatabase.GetCompilerErrorTypeId(CompilerError.ErrorNumber, CompilerError.IsWarning)

            If ApplicationSettings.IsSqlServer Then
                Dim row As DataRow = DataTable.NewRow
                row("ProjectId") = projectId
                row("FileId") = fileId
                row("CompilerErrorTypeId") = typeId
                row("PassNbr") = passNbr
                row("Column") = CompilerError.Column
                row("ErrorNumber") = CompilerError.ErrorNumber
                row("ErrorText") = CompilerError.ErrorText
                row("FileName") = CompilerError.FileName
                row("IsWarning") = CompilerError.IsWarning
                row("LineNbr") = CompilerError.Line
                row("VBLineNbr") = VBLineNbr()
                row("VBLineText") = VBLineText()
                row("BeforeLineText") = TextBefore
                row("AfterLineText") = TextAfter
                row("NbrUsedLines") = m_NbrUsedLines
                row("NbrAvailableLines") = m_NbrAvailableLines
                row("FixMethod") = CInt(FixMethod)
                DataTable.Rows.Add(row)
            Else
                ModOleDb.InsertCompilerError(projectId, fileId, typeId, passNbr, CompilerError.Column, CompilerError.ErrorNumber,
                                             CompilerError.ErrorText, CompilerError.FileName, CompilerError.IsWarning, CompilerError.Line,
                                             VBLineNbr(), VBLineText(), TextBefore, TextAfter, m_NbrUsedLines, m_NbrAvailableLines, CInt(FixMethod))
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region

End Class
