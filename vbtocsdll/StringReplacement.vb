' Holds one find-and-replace rule that is stored as a single tab-separated line of ten fields,
' with booleans written as "T" or "F". The constructor parses that line, and ToString writes the
' fields back in the same order. Options, CreateListViewItem and UpdateListViewItem turn the rule
' into six ListView columns. The Is*Search predicates match SearchType against fixed display
' labels, so those labels must match the stored text exactly.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Public Structure StringReplacement
    Public IsActive As Boolean
    Public SearchType As String
    Public VbCs As String
    Public Find As String
    Public Replace As String
    Public MatchCase As Boolean
    Public IncludeComments As Boolean
    Public IncludeStringLiterals As Boolean
    Public MatchWord As Boolean
    Public SearchWebFiles As Boolean

    ''' <summary>
    ''' Keeps the raw text as it was passed in. ToString rebuilds the line from the fields and does
    ''' not return this value.
    ''' </summary>
    Public Line As String

    Public Sub New(line As String)
        Me.Line = line

        Dim fields() As String
        fields = Split(line, vbTab)

        ' A line with fewer than ten fields leaves every field at its default (False or Nothing)
        ' while Line still holds the text. Fields beyond the tenth are ignored.
        If fields.Length > 9 Then
            IsActive = StrToBool(fields(0))
            SearchType = fields(1)
            VbCs = fields(2)
            Find = fields(3)
            Replace = fields(4)
            MatchCase = StrToBool(fields(5))
            IncludeComments = StrToBool(fields(6))
            IncludeStringLiterals = StrToBool(fields(7))
            MatchWord = StrToBool(fields(8))
            SearchWebFiles = StrToBool(fields(9))
        End If

    End Sub

    Public Overrides Function ToString() As String
        Return BoolToStr(IsActive) & vbTab & SearchType & vbTab & VbCs & vbTab &
            Find & vbTab & Replace & vbTab &
            BoolToStr(MatchCase) & vbTab & BoolToStr(IncludeComments) & vbTab &
            BoolToStr(IncludeStringLiterals) & vbTab & BoolToStr(MatchWord) & vbTab &
            BoolToStr(SearchWebFiles)
    End Function

    Private Function BoolToStr(b As Boolean) As String
        If b Then
            Return "T"
        Else
            Return "F"
        End If
    End Function

    ''' <summary>
    ''' Only exactly "T" gives True, so "t" or "True" read as False.
    ''' </summary>
    Private Function StrToBool(s As String) As Boolean
        If s = "T" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Options() As String
        Dim returnString As String = ""

        ' Match Case is left out for regular-expression searches even when it is set. With
        ' MatchCase and MatchWord set on a plain-text search, the result is "Match Case, Match
        ' Whole Word".
        If SearchType <> "Regular expression" Then
            If MatchCase Then returnString &= "Match Case"
        End If
        If IncludeComments Then
            If returnString <> "" Then returnString &= ", "
            returnString &= "Include Comments"
        End If
        If IncludeStringLiterals Then
            If returnString <> "" Then returnString &= ", "
            returnString &= "Include String Literals"
        End If
        If MatchWord Then
            If returnString <> "" Then returnString &= ", "
            returnString &= "Match Whole Word"
        End If
        If SearchWebFiles Then
            If returnString <> "" Then returnString &= ", "
            returnString &= "Search Web Files"
        End If

        Return returnString
    End Function

    Public Function IsVBReplacement() As Boolean
        ' A Nothing VbCs is treated as "", so it counts as C#.
        If If(VbCs, "").ToUpper Like "VB*" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsCSharpReplacement() As Boolean
        Return Not IsVBReplacement()
    End Function

    Public Function IsPlainTextSearch() As Boolean
        Return SearchType = "Plain text"
    End Function

    Public Function IsRegexSearch() As Boolean
        Return SearchType = "Regular expression"
    End Function

    Public Function IsWildcardSearch() As Boolean
        Return SearchType = "Wildcards (VB Like syntax)"
    End Function

    ''' <summary>
    ''' The first column has blank text and carries the checkbox, and the VB/C# column shows only
    ''' the first space-separated word of VbCs. Because this is a structure, Tag receives a boxed
    ''' copy, and later changes to the structure do not reach it.
    ''' </summary>
    Public Function CreateListViewItem() As ListViewItem
        Dim lvi As ListViewItem

        Try
            lvi = New ListViewItem("") With {
                .Checked = IsActive
            }
            lvi.SubItems.Add(SearchType)
            lvi.SubItems.Add(Split(VbCs, " ")(0))
            lvi.SubItems.Add(Find)
            lvi.SubItems.Add(Replace)
            lvi.SubItems.Add(Options())
            lvi.Tag = Me

            Return lvi
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Expects the item to have the six columns that CreateListViewItem builds. Failures, such as
    ''' missing subitems, go to HandleException, leaving any columns already updated changed.
    ''' </summary>
    Public Sub UpdateListViewItem(l As ListViewItem)
        Try
            l.Checked = IsActive
            l.SubItems(1).Text = SearchType
            l.SubItems(2).Text = Split(VbCs, " ")(0)
            l.SubItems(3).Text = Find
            l.SubItems(4).Text = Replace
            l.SubItems(5).Text = Options()
            l.Tag = Me
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

End Structure
