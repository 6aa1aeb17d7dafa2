' Parses VB generic parameter and argument lists and renders them in C# syntax.
' GenericTypeDefinitionCollection splits the tokens of a list at top-level commas and builds one
' GenericTypeDefinition per entry. Each entry records its variance, its name, any nested generic
' or array suffix, and any "As" constraint tokens. The collection then prints the names inside
' angle brackets and turns the constraints into trailing "where" clauses.
' GenericTypeTokenCollection works on an already tokenised generic type reference: it counts the
' arguments, extracts one argument by position, and rewrites empty parentheses as C# array
' brackets.
Option Strict On
Option Explicit On
Imports System
Imports System.Text
Imports System.Collections.Generic

''' <summary>
''' One entry of a generic list, such as "Out T As {IComparable, New}". The constructor fills the
''' public fields from a token range, and ToTargetLanguage prints variance, name and suffixes; the
''' constraint is left to the owning collection's WhereClauses.
''' </summary>
Public Class GenericTypeDefinition
    Inherits VBConverterObject

    Public GenericTypeName As GenericTypeNameToken
    ''' <summary>
    ''' Tokens from after "As" to the end of the range, holding the raw constraint; Nothing when the
    ''' entry has no "As".
    ''' </summary>
    Public InterfaceDefinition As TokenCollection
    ''' <summary>
    ''' Set only when the name is followed by a parenthesised "Of" list, that is, a nested generic.
    ''' </summary>
    Public GenericTypeDefinitions As GenericTypeDefinitionCollection
    ''' <summary>
    ''' Set when the name is followed by parenthesised groups without "Of", such as "()" or "(,)()",
    ''' and covers all consecutive groups.
    ''' </summary>
    Public ArrayDefinition As ArrayDefinitionTokenCollection
    ''' <summary>
    ''' Stays Not_Specified unless an In or Out keyword comes before the name.
    ''' </summary>
    Public ParameterDirection As ParameterDirectionEnum
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Assume LogicalLine begins with "Of XXX" or "XXX" or "in XXX" or "out XXX"
    ''' </summary>
    ''' <param name="line"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        ' Tokens are walked with NextLogicalToken starting at startIndex, so the name part is
        ' located through token links rather than endIndex; only the "As" constraint uses
        ' endIndex.
        MyBase.New()
        Dim t As Token = line.Tokens(startIndex)
        Dim t2 As Token
        If t.IsOfToken Then
            t2 = t.NextLogicalToken
        Else
            t2 = t
        End If
        If t2.IsInToken Then
            ParameterDirection = ParameterDirectionEnum.In
            t2 = t2.NextLogicalToken
        End If
        If t2.IsOutToken Then
            ParameterDirection = ParameterDirectionEnum.Out
            t2 = t2.NextLogicalToken
        End If
        ' A range that ends right after Of, In or Out leaves every field except the direction
        ' unset.
        If t2 Is Nothing Then Exit Sub
        GenericTypeName = New GenericTypeNameToken(t2)
        t2 = t2.NextLogicalToken
        If t2 IsNot Nothing AndAlso t2.IsLeftParenToken Then
            Dim rpt As RightParenToken = DirectCast(t2, LeftParenToken).MatchingRightParenToken
            ' "(Of" marks a nested generic rather than an array suffix. For "T(Of U)", the nested
            ' collection spans from the Of token to the token before the matching right
            ' parenthesis.
            If t2.NextLogicalToken.IsOfToken Then
                GenericTypeDefinitions = New GenericTypeDefinitionCollection(t2.LogicalLine, t2.NextLogicalToken.LogicalLineIndex, rpt.LogicalLineIndex - 1)
                ' Parsing continues after the closing parenthesis so that a following As can be
                ' found.
                t2 = rpt.NextLogicalToken
            Else
                ' Consecutive parenthesised groups are merged, so "T()()" yields one array
                ' definition from the first "(" to the last ")". The loop stops at a group that
                ' has no matching right parenthesis.
                While rpt.NextLogicalToken IsNot Nothing AndAlso rpt.NextLogicalToken.IsLeftParenToken
                    Dim newRPT As RightParenToken = DirectCast(rpt.NextLogicalToken, LeftParenToken).MatchingRightParenToken
                    If newRPT Is Nothing Then Exit While
                    rpt = newRPT
                End While
                ArrayDefinition = New ArrayDefinitionTokenCollection(t2.LogicalLine().Tokens, t2.LogicalLineIndex, rpt.LogicalLineIndex)
            End If
        End If
        ' Everything from the token after As up to endIndex becomes the constraint, braces
        ' included; for "T As {Class, New}" that is "{ Class , New }".
        If t2 IsNot Nothing AndAlso t2.IsAsToken Then
            t2 = t2.NextLogicalToken
            If t2 IsNot Nothing Then
                InterfaceDefinition = New TokenCollection(line.Tokens, t2.LogicalLineIndex, endIndex)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Variance keywords are written only when the current project reports VS2010 or later;
    ''' otherwise "Out T" prints as plain "T". The array suffix comes before a nested generic list,
    ''' and the constraint is not printed here.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim sb As New System.Text.StringBuilder
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
            If ParameterDirection = ParameterDirectionEnum.In Then
                sb.Append("in ")
            ElseIf ParameterDirection = ParameterDirectionEnum.Out Then
                sb.Append("out ")
            End If
        End If
        sb.Append(GenericTypeName.ToTargetLanguage)
        If ArrayDefinition IsNot Nothing Then sb.Append(ArrayDefinition.ToTargetLanguage)
        If GenericTypeDefinitions IsNot Nothing Then sb.Append(GenericTypeDefinitions.ToTargetLanguage)
        Return sb.ToString
    End Function
    Public Enum ParameterDirectionEnum
        [Not_Specified] '--> Nothing
        [In] '--> "In"
        [Out] '--> "Out"        
    End Enum
End Class
''' <summary>
''' Holds the entries of one generic parameter or argument list, built from a token range, and
''' renders the whole list followed by its constraints.
''' </summary>
Public Class GenericTypeDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New()
        Dim logicalTokenStartIndex As Integer = startIndex
        Dim logicalTokenEndIndex As Integer
        Dim parenNbr As Integer = 0
        Dim arrayNbr As Integer = 0
        ' Commas split entries only when both parenthesis depth and array-brace depth are zero. So
        ' "Of K, V As {IA, IB}" gives two entries: "Of K" and "V As {IA, IB}".
        For i As Integer = startIndex To endIndex
            Dim t As Token = line.Tokens(i)
            If t.IsLeftParenToken Then parenNbr += 1
            If t.IsRightParenToken Then parenNbr -= 1
            If t.IsArrayStartToken Then arrayNbr += 1
            If t.IsArrayEndToken Then arrayNbr -= 1
            If t.IsCommaToken AndAlso parenNbr = 0 AndAlso arrayNbr = 0 Then
                logicalTokenEndIndex = i - 1
                Me.Add(New GenericTypeDefinition(line, logicalTokenStartIndex, logicalTokenEndIndex))
                logicalTokenStartIndex = i + 1
            End If
        Next
        ' The last entry is added after the loop, so a list without a top-level comma yields
        ' exactly one definition.
        Add(New GenericTypeDefinition(line, logicalTokenStartIndex, endIndex))
    End Sub
    ''' <summary>
    ''' The result is the bracketed names followed by the where clauses, for example "&lt;K, V&gt;
    ''' where V : IA, IB".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return GenericTypeNames() & WhereClauses()
    End Function
    ''' <summary>
    ''' The angle brackets are always written, so an empty collection renders as "&lt;&gt;".
    ''' </summary>
    Public Function GenericTypeNames() As String
        Dim sb As New StringBuilder
        sb.Append("<")
        Dim i As Integer = 0
        For Each td As GenericTypeDefinition In Contents
            If i > 0 Then sb.Append(", ")
            sb.Append(td.ToTargetLanguage)
            i += 1
        Next
        sb.Append(">")
        Return sb.ToString
    End Function
    Public Function WhereClauses() As String
        Dim sb As New StringBuilder
        For Each td As GenericTypeDefinition In Contents
            ' Only entries that parsed an As clause contribute, and each one gets its own " where"
            ' with a leading space.
            If td.InterfaceDefinition IsNot Nothing Then
                sb.Append(" where " & td.GenericTypeName.ToTargetLanguage & " : " & ConvertInterfaceDefinition(td.InterfaceDefinition))
            End If
        Next
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Turns the constraint tokens into a C# constraint list, placing "class" first and "new()"
    ''' last as C# requires.
    ''' </summary>
    Private Function ConvertInterfaceDefinition(ByVal def As TokenCollection) As String
        Dim l As Integer = 0
        Dim u As Integer = def.ContentsCount - 1
        ' A leading As is skipped, and a surrounding pair of array braces is stripped, so "{IA,
        ' New}" is read as "IA, New".
        If def.Token(0).IsAsToken Then l = 1
        If def.Token(l).IsArrayStartToken AndAlso def.Token(u).IsArrayEndToken Then
            l += 1
            u -= 1
        End If
        Dim logicalTokenStartIndex As Integer = l
        Dim logicalTokenEndIndex As Integer
        Dim parenNbr As Integer = 0
        Dim arrayNbr As Integer = 0
        Dim tcs As New List(Of TokenCollection)
        For i As Integer = l To u
            Dim t As Token = def(i)
            If t.IsLeftParenToken Then parenNbr += 1
            If t.IsRightParenToken Then parenNbr -= 1
            If t.IsArrayStartToken Then arrayNbr += 1
            If t.IsArrayEndToken Then arrayNbr -= 1
            ' Uses the same depth-aware comma split as the collection constructor, producing one
            ' token collection per constraint.
            If t.IsCommaToken AndAlso parenNbr = 0 AndAlso arrayNbr = 0 Then
                logicalTokenEndIndex = i - 1
                tcs.Add(New TokenCollection(def, logicalTokenStartIndex, logicalTokenEndIndex))
                logicalTokenStartIndex = i + 1
            End If
        Next
        tcs.Add(New TokenCollection(def, logicalTokenStartIndex, u))

        Dim returnString As String = ""
        Dim isNew As Boolean = False

        ' The class constraint is looked for first so that it leads the string wherever it was
        ' written.
        For Each t As TokenCollection In tcs
            If t.ToTargetLanguage = "class" Then
                returnString = "class"
                Exit For
            End If
        Next
        'Remove all occurrences of new
        For Each t As TokenCollection In tcs
            Dim s As String = t.ToTargetLanguage
            If s = "new" Then
                isNew = True
            ElseIf s = "class" Then
                Continue For
            Else
                If returnString.Length > 0 Then returnString &= ", "
                returnString &= s
            End If
        Next
        If isNew Then
            If returnString.Length > 0 Then returnString &= ", "
            returnString &= "new()"
        End If
        Return returnString
    End Function

End Class
''' <summary>
''' Type-name token for a generic type parameter.
''' </summary>
Public Class GenericTypeNameToken
    Inherits TypeNameToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub
    Public Overrides Function IsGenericTypeNameToken() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Resolve this term to its lowest level appropriate parent (or exact object)
    ''' </summary>
    ''' <param name="term">The term to resolve</param>
    ''' <returns>True if contains identifier.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Default ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            ' Resolution always succeeds by marking the term as a generic type, without looking up
            ' the identifier.
            term.ResolutionType = ModResolutionTypes.ResolutionType.GENERIC_TYPE
            Return True
        End Get
    End Property

End Class

''' <summary>
''' Token range for a generic type reference such as "List(Of Integer)". The helpers below treat
''' position 0 as the type name and scan from position 1.
''' </summary>
Public NotInheritable Class GenericTypeTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    Public Overrides Function IsGenericTypeTokenCollection() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Counts each Of or comma seen while the parenthesis balance is zero, so commas inside nested
    ''' parentheses don't add arguments.
    ''' </summary>
    Function NbrArguments() As Integer
        Dim i As Integer = 0
        Dim parenNbr = 0
        For j As Integer = 1 To ContentsCount() - 1
            Dim tk As Token = Contents(j)
            If tk.IsLeftParenToken Then parenNbr += 1
            If tk.IsRightParenToken Then parenNbr -= 1
            If tk.IsOfToken AndAlso parenNbr = 0 Then i += 1
            If tk.IsCommaToken AndAlso parenNbr = 0 Then i += 1
        Next
        Return i
    End Function
    ''' <summary>
    ''' Returns argument argNbr (counting from 1) as its tokens' C# text joined by spaces. Capture
    ''' starts at the Of or comma that opens that argument and stops at the next top-level comma or
    ''' at the right parenthesis that takes the balance to -1. The Of token itself is appended but
    ''' yields empty text.
    ''' </summary>
    Function TypeName(ByVal argNbr As Integer) As String
        Dim name As String = ""
        Dim i As Integer = 0
        Dim parenNbr = 0
        Dim valid As Boolean = False
        For j As Integer = 1 To ContentsCount() - 1
            Dim tk As Token = Contents(j)
            If tk.IsLeftParenToken Then parenNbr += 1
            If tk.IsRightParenToken Then parenNbr -= 1
            If tk.IsOfToken AndAlso parenNbr = 0 Then
                i += 1
                If i = argNbr Then valid = True
            End If
            If tk.IsCommaToken AndAlso parenNbr = 0 Then
                i += 1
                valid = False
                If i = argNbr Then
                    valid = True
                    ' Skipping the rest of this iteration keeps the comma itself out of the
                    ' captured argument.
                    Continue For
                End If
            End If
            ' This check runs after the decrement, so only the right parenthesis that ends the
            ' whole list stops the capture.
            If tk.IsRightParenToken AndAlso parenNbr = -1 Then
                valid = False
            End If
            If valid Then
                If name <> "" Then name &= " "
                name &= tk.ToTargetLanguage
            End If
        Next
        Return name
    End Function
    ''' <summary>
    ''' Does the same scan as TypeName but collects the tokens themselves, dropping the Of token; an
    ''' argNbr beyond the count yields an empty collection.
    ''' </summary>
    Function Type(ByVal argNbr As Integer) As TokenCollection
        Dim i As Integer = 0
        Dim parenNbr = 0
        Dim tc As New TokenCollection
        Dim valid As Boolean = False
        For j As Integer = 1 To ContentsCount() - 1
            Dim tk As Token = Contents(j)
            If tk.IsLeftParenToken Then parenNbr += 1
            If tk.IsRightParenToken Then parenNbr -= 1
            If tk.IsOfToken AndAlso parenNbr = 0 Then
                i += 1
                If i = argNbr Then valid = True
            End If
            If tk.IsCommaToken AndAlso parenNbr = 0 Then
                i += 1
                valid = False
                If i = argNbr Then
                    valid = True
                    Continue For
                End If
            End If
            If tk.IsRightParenToken AndAlso parenNbr = -1 Then
                valid = False
            End If

            If valid AndAlso Not tk.IsOfToken Then tc.Add(tk)
        Next
        Return tc
    End Function
    ''' <summary>
    ''' After the base conversion, "&lt; " is tightened and every "()" becomes "[]" except a
    ''' trailing "()", which is kept. For example, "List&lt;int()&gt;()" becomes
    ''' "List&lt;int[]&gt;()".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim s As String
        s = MyBase.ToTargetLanguage(qualifier)
        s = TargetLineReplace(s, "< ", "<", 0)
        If s.Length > 1 AndAlso Right(s, 2) = "()" Then
            s = TargetLineReplace(Left(s, s.Length - 2), "()", "[]", 0) & "()"
        Else
            s = TargetLineReplace(s, "()", "[]", 0)
        End If
        Return s
    End Function
    ''' <summary>
    ''' Returns the element type only for a single-argument reference of exactly four tokens,
    ''' reading position 2. A VB built-in type gives its type; an identifier gives its declared
    ''' type, or the definition itself when that definition is a type with no type of its own.
    ''' Anything else gives Nothing.
    ''' </summary>
    Function ItemDefinition() As IIdentifierDefinition
        If NbrArguments() = 1 AndAlso ContentsCount() = 4 Then
            Dim t As Token = Token(2)
            Dim tda As IIdentifierDefinition = Nothing
            If t.IsVBVariableTypeToken Then
                tda = DirectCast(t, VBVariableTypeToken).Type
                If tda IsNot Nothing Then Return tda
            ElseIf t.IsIdentifierReferenceToken Then
                Dim irt As IdentifierReferenceToken = t.AsIdentifierReferenceToken
                ' The identifier is resolved only when no definition has been recorded yet.
                If irt.Definition Is Nothing Then irt.ResolveIdentifier(True)
                If irt.Definition IsNot Nothing AndAlso irt.Definition.Type IsNot Nothing Then
                    tda = irt.Definition.Type.Type
                    If tda IsNot Nothing Then Return tda
                End If
                If irt.Definition IsNot Nothing AndAlso irt.Definition.Type Is Nothing AndAlso irt.Definition.IsTypeDefinition Then
                    Return irt.Definition
                End If
            End If
        End If
        Return Nothing
    End Function

End Class
