''' <summary>
''' Represents a VB Interface declaration line and emits its C# header. A line built from an
''' undefined line registers itself with its file's interface lines. Match recognises such lines by
''' an Interface keyword token. Conversion first emits the enums and classes declared inside the
''' interface ahead of the header, each marked as moved outside. It then writes the modifiers, name,
''' generic type names, base interfaces and any where constraints.
''' </summary>
Public Class InterfaceLine
    Inherits NamedAggregrateLogicalLine

    ''' <summary>
    ''' Inherited interfaces. When set, they follow a colon in the C# header and are resolved by
    ''' ResolveSuperInterfaces.
    ''' </summary>
    Public SuperInterfaces As ImplementsClauses

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' The line is registered only when it knows its file.
        If Not File Is Nothing Then File.InterfaceLines.Add(Me)
    End Sub

#Region "Line Type Checks"

    Public Overrides Function IsInterfaceLine() As Boolean
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Resolves each entry that is an identifier reference token, passing True. Other entries in
    ''' the list are skipped.
    ''' </summary>
    Public Sub ResolveSuperInterfaces()
        If SuperInterfaces IsNot Nothing Then
            For Each obj As VBConverterObject In SuperInterfaces.Contents
                If obj.IsIdentifierReferenceToken Then
                    Dim irt As IdentifierReferenceToken = DirectCast(obj, IdentifierReferenceToken)
                    irt.ResolveIdentifier(True)
                End If
            Next
        End If
    End Sub

#Region "Convert to C#"

    Protected Overrides ReadOnly Property IdentifyingTokenType() As Type
        Get
            Return GetType(InterfaceToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(tokens As TokenCollection, startIndex As Integer, endIndex As Integer) As ModifierTokenCollection
        Return New InterfaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(t As Token) As AggregateNameToken
        Return New InterfaceNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            ' An empty logical line never matches. Otherwise, an Interface keyword token anywhere
            ' on the line is enough.
            If u.LogicalTokenCount = 0 Then
                Return False
            ElseIf u.Tokens.AnyTokenIs(GetType(InterfaceToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim mods As String = Modifiers.ToTargetLanguage()
        Dim intf As New Text.StringBuilder
        AddEnumsInInterface(intf, qualifier)
        AddClassesInInterface(intf, qualifier)
        If mods.Length > 0 Then intf.Append(mods & " ")
        intf.Append("interface " & Name.ToTargetLanguage())
        If GenericArguments IsNot Nothing Then
            intf.Append(GenericArguments.GenericTypeNames())
        End If
        If SuperInterfaces IsNot Nothing Then
            intf.Append(" : ")
            intf.Append(SuperInterfaces.ToTargetLanguage())
        End If
        If GenericArguments IsNot Nothing Then
            Dim gArguments As String = GenericArguments.ToTargetLanguage
            ' Only the constraint part of the converted generic arguments is kept, from the first
            ' "where" onward. For example, if the arguments convert to "<T> where T : class", only
            ' "where T : class" is appended.
            Dim x As Integer = InStr(gArguments, "where")
            If x > 0 Then
                gArguments = Mid(gArguments, x)
                intf.Append(" " & gArguments)
            End If
        End If
        Return intf.ToString
    End Function

    ''' <summary>
    ''' Walks each line in AllLogicalLines. An Enum line's converted text is cut before its first //
    ''' comment when that comment is not at position 1, then followed by a note and an opening
    ''' brace. Lines inside the enum are copied as they are, and End Enum adds a blank line.
    ''' </summary>
    Private Sub AddEnumsInInterface(ByVal s As Text.StringBuilder, ByVal qualifier As String)
        Dim line As LogicalLine
        For Each line In AllLogicalLines.Contents
            If line.IsEnumLine Then
                Dim enumText As String = line.ToTargetLanguage(qualifier)
                Dim n As Integer = SearchTargetLineFor(enumText, "//")
                If n > 1 Then enumText = Left(enumText, n - 1)
                s.Append(enumText & "//LorneRex Note: This enum was moved outside of interface below since enums in interfaces aren't supported in C#." & vbCrLf & "{" & vbCrLf)
            ElseIf line.ContainingEnumLine IsNot Nothing Then
                s.Append(line.ToTargetLanguage(qualifier) & vbCrLf)
            ElseIf line.IsEndEnumLine Then
                s.Append(line.ToTargetLanguage(qualifier) & vbCrLf & vbCrLf)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern as for enums, but for nested classes, using ContainingClassLine(Me)
    ''' to pick the lines that lie inside a class.
    ''' </summary>
    Private Sub AddClassesInInterface(ByVal s As Text.StringBuilder, ByVal qualifier As String)
        Dim line As LogicalLine
        For Each line In AllLogicalLines.Contents
            If line.IsClassLine Then
                Dim classText As String = line.ToTargetLanguage(qualifier)
                Dim n As Integer = SearchTargetLineFor(classText, "//")
                If n > 1 Then classText = Left(classText, n - 1)
                s.Append(classText & "//LorneRex Note: This class was moved outside of the interface below since classes in interfaces aren't supported in C#." & vbCrLf & "{" & vbCrLf)
            ElseIf line.ContainingClassLine(Me) IsNot Nothing Then
                s.Append(line.ToTargetLanguage(qualifier) & vbCrLf)
            ElseIf line.IsEndClassLine Then
                s.Append(line.ToTargetLanguage(qualifier) & vbCrLf & vbCrLf)
            End If
        Next
    End Sub
#End Region

End Class
