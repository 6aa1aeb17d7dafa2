' A base collection for converter objects that keeps its items in one ArrayList, created on first
' use, and offers indexed and positional reads, range copies, removal by exact type, and
' conversion to target-language text. Every accessor goes through Contents, so a subclass or
' caller that swaps the list through the setter changes what all members see. The Add overloads
' ignore Nothing and flatten other collections into this list rather than nesting them.
Option Explicit On
Option Strict On

Public MustInherit Class VBConverterObjectCollection
    Inherits VBConverterObject

    Protected Sub New()
    End Sub

    Public Function ContentsCount() As Integer
        Return Contents.Count
    End Function

    Default Public ReadOnly Property Index(ByVal i As Integer) As Object
        Get
            Return Contents.Item(i)
        End Get
    End Property

    Public Overrides Function IsVBConverterObjectCollection() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Builds a new list that keeps each item whose runtime type is not exactly t, so items of
    ''' subclasses of t stay. The result then replaces Contents, and any reference to the old list
    ''' held elsewhere still sees the removed items.
    ''' </summary>
    Sub DeleteType(ByVal t As Type)
        Dim v As New ArrayList
        For Each o As Object In Contents
            If Not (o.GetType Is t) Then _
                v.Add(o)
        Next
        Contents = v
    End Sub

    Private m_contents As ArrayList
    ''' <summary>
    ''' The getter creates an empty list when none exists, so assigning Nothing resets the
    ''' collection and the next read returns a fresh empty list.
    ''' </summary>
    Public Property Contents() As ArrayList
        Get
            If m_contents Is Nothing Then _
                m_contents = New ArrayList
            Return m_contents
        End Get
        Set(ByVal Value As ArrayList)
            m_contents = Value
        End Set
    End Property

    Public ReadOnly Property Length() As Integer
        Get
            Return ContentsCount()
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "Collection With " & ContentsCount() & " Objects"
    End Function

    ''' <summary>
    ''' Nothing is skipped without error, so the count only grows for real items.
    ''' </summary>
    Public Sub Add(ByVal item As Object)
        If (item Is Nothing) Then _
            Exit Sub
        Contents.Add(item)
    End Sub

    ''' <summary>
    ''' Passing a VBConverterObjectCollection picks this overload, which adds its elements one by
    ''' one instead of nesting the collection. A nested entry needs the argument passed as Object.
    ''' </summary>
    Public Sub Add(ByVal collection As VBConverterObjectCollection)
        If (collection Is Nothing) Then _
            Exit Sub
        For Each vbo As VBConverterObject In collection.Contents
            Me.Add(vbo)
        Next
    End Sub


    ''' <summary>
    ''' Flattens the token collection into this one in the same way, adding each token through the
    ''' Object overload.
    ''' </summary>
    Public Sub Add(ByVal tc As TokenCollection)
        If (tc Is Nothing) Then _
            Exit Sub
        For Each t As Token In tc.Contents
            Me.Add(t)
        Next
    End Sub

    ''' <summary>
    ''' Both ends are inclusive, so (1, 3) copies items 1, 2 and 3, while an endIndex below
    ''' startIndex gives an empty list.
    ''' </summary>
    Public Function CopyContents(ByVal startIndex As Integer, ByVal endIndex As Integer) As ArrayList
        Dim v As New ArrayList

        For i As Integer = startIndex To endIndex
            v.Add(Contents.Item(i))
        Next
        Return v
    End Function

    Public Function CopyContents() As ArrayList
        Dim v As New ArrayList

        For i As Integer = 0 To ContentsCount() - 1
            v.Add(Contents.Item(i))
        Next
        Return v
    End Function

    ''' <summary>
    ''' Copies from startIndex through the last item, so a startIndex equal to the count gives an
    ''' empty list.
    ''' </summary>
    Public Function CopyContents(ByVal startIndex As Integer) As ArrayList
        Dim v As New ArrayList

        For i As Integer = startIndex To ContentsCount() - 1
            v.Add(Contents.Item(i))
        Next
        Return v
    End Function

    ''' <summary>
    ''' Ubound is -1 for an empty list, which is the case that returns Nothing.
    ''' </summary>
    Public ReadOnly Property Last() As VBConverterObject
        Get
            If Ubound = -1 Then _
                Return Nothing
            Return CType(Contents.Item(Ubound), VBConverterObject)
        End Get
    End Property

    ''' <summary>
    ''' First through Tenth return Nothing when the list is too short rather than throwing. For
    ''' example, Third on a two-item list returns Nothing.
    ''' </summary>
    Public ReadOnly Property First() As VBConverterObject
        Get
            If ContentsCount() = 0 Then _
                Return Nothing
            Return CType(Contents(0), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Second() As VBConverterObject
        Get
            If ContentsCount() < 2 Then _
                Return Nothing
            Return CType(Contents(1), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Third() As VBConverterObject
        Get
            If ContentsCount() < 3 Then _
                Return Nothing
            Return CType(Contents(2), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Fourth() As VBConverterObject
        Get
            If ContentsCount() < 4 Then _
                Return Nothing
            Return CType(Contents(3), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Fifth() As VBConverterObject
        Get
            If ContentsCount() < 5 Then _
                Return Nothing
            Return CType(Contents(4), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Sixth() As VBConverterObject
        Get
            If ContentsCount() < 6 Then _
                Return Nothing
            Return CType(Contents(5), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Seventh() As VBConverterObject
        Get
            If ContentsCount() < 7 Then _
                Return Nothing
            Return CType(Contents(6), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Eighth() As VBConverterObject
        Get
            If ContentsCount() < 8 Then _
                Return Nothing
            Return CType(Contents(7), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Ninth() As VBConverterObject
        Get
            If ContentsCount() < 9 Then _
                Return Nothing
            Return CType(Contents(8), VBConverterObject)
        End Get
    End Property

    Public ReadOnly Property Tenth() As VBConverterObject
        Get
            If ContentsCount() < 10 Then _
                Return Nothing
            Return CType(Contents(9), VBConverterObject)
        End Get
    End Property

    ''' <summary>
    ''' This is the count minus one, so an empty collection gives -1, like the upper bound of an
    ''' empty VB array.
    ''' </summary>
    Public ReadOnly Property Ubound() As Integer
        Get
            Return ContentsCount() - 1
        End Get
    End Property

    ''' <summary>
    ''' Joins each item's conversion with ", ", using cnt only to leave the separator off the first
    ''' item. Three items A, B and C give "A, B, C", and an empty list gives an empty string. Items
    ''' are converted with their default qualifier.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New Text.StringBuilder
        Dim cnt As Integer = 0
        For Each vbo As VBConverterObject In Contents
            cnt += 1
            If cnt = 1 Then
                sb.Append(vbo.ToTargetLanguage)
            Else
                sb.Append(", ")
                sb.Append(vbo.ToTargetLanguage)
            End If
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Shrinks the list's capacity to its current count without changing the items.
    ''' </summary>
    Public Sub TrimToSize()
        Contents.TrimToSize()
    End Sub
End Class
