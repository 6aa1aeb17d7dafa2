''' <summary>
''' Indexes identifier tokens by a normalized upper-case name and keeps every token with that name
''' in one SameNamedIdentifierTokenCollection. The ResolveTerm indexer resolves a Term against that
''' group, with fallbacks for auto-property backing fields and EventHandler-suffixed names.
''' MethodsNamed, OverridableMethodNamed and Find return the logical lines behind the tokens, and
''' FindUniqueNames reduces Find's result to distinct names.
''' </summary>
Public Class IdentifierIndexedCollection
    Inherits VBConverterIndexedObjectCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overridable Overloads Sub Add(t As IdentifierToken)
        ' The key drops brackets and TargetSpecialChar and is upper-cased, so "[Class]" and
        ' "class" share the key CLASS.
        Dim s As String = Replace(Replace(t.Value.ToUpper, "[", ""), "]", "")
        s = Replace(s, TargetSpecialChar, "")
        Add(s, t)
    End Sub
    Protected Overridable Overloads Sub Add(key As String, t As IdentifierToken)
        ' Null keys and ME are never stored; the first token with a name creates its group, and
        ' later tokens join it.
        If key Is Nothing OrElse key = "ME" Then Exit Sub
        If Not Contains(key) Then
            MyBase.Add(key, New SameNamedIdentifierTokenCollection(t))
        Else
            CType(Item(key), SameNamedIdentifierTokenCollection).Add(t)
        End If
    End Sub
    Public Function ContainsIdentifier(identifierName As String) As Boolean
        Dim name As String
        ' Only brackets are removed here, not TargetSpecialChar, so a name carrying that character
        ' is looked up as is.
        name = Replace(Replace(identifierName.ToUpper, "[", ""), "]", "")
        If name Is Nothing Then
            Return False
        End If
        Return Contains(name)
    End Function
    <System.Runtime.CompilerServices.IndexerName("ResolveTerm")>
    Default Public Overloads ReadOnly Property Contains(term As Term, Optional namespaceString As String = "") As Boolean
        Get
            ' The key gets the namespace as a prefix unless it equals the namespace, e.g. term X
            ' in namespace NS gives NS.X.
            Dim key As String = term.TermUpper
            If namespaceString <> "" AndAlso key <> namespaceString.ToUpper Then
                key = namespaceString.ToUpper & "." & key
            End If

            If Not Contains(key) Then

                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
                    ' From VS2010 on, an unknown _Name resolves to an auto-implemented property
                    ' Name, and the term is marked as a containing-identifier resolution with that
                    ' property as its definition.
                    If key.Length > 1 AndAlso Left(key, 1) = "_" Then
                        If Contains(Mid(key, 2)) Then
                            Dim name As String = Mid(key, 2)
                            If CType(Item(name), SameNamedIdentifierTokenCollection).Token(0).IsPropertyNameToken Then
                                Dim p As PropertyNameToken = CType(CType(Item(name), SameNamedIdentifierTokenCollection).Token(0), PropertyNameToken)
                                If CType(p.LogicalLine, PropertyLine).IsAutoImplementedProperty Then
                                    term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
                                    term.Definition = p
                                    Return True
                                End If
                            End If
                        End If
                    End If
                End If
                'special case for events with keys being "handles"
                If key Like "*EVENTHANDLER" Then
                    ' Twelve is the length of EVENTHANDLER, so CLICKEVENTHANDLER falls back to
                    ' CLICK for the group lookup below.
                    key = Left(key, key.Length - 12)
                    If Contains(key) Then
                        'drop through to last line
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If

            End If
            Return CType(Item(key), SameNamedIdentifierTokenCollection)(term)
        End Get
    End Property
    Public ReadOnly Property ResolveTerm(term As Term, Optional namespaceString As String = "") As Boolean
        Get
            Return Contains(term, namespaceString)
        End Get
    End Property
    Public ReadOnly Property MethodsNamed(name As String) As LogicalLineCollection
        Get
            Dim key As String = name.ToUpper
            If Not Contains(key) Then
                Return Nothing
            Else
                Dim s As SameNamedIdentifierTokenCollection
                Dim t As Token
                Dim rr As RoutineLineAbstract
                s = CType(Item(key), SameNamedIdentifierTokenCollection)
                Dim lc As New LogicalLineCollection
                ' Keeps, in group order, only tokens on routine lines; an unknown name gives
                ' Nothing rather than an empty collection.
                For Each t In s.Contents
                    If t.LogicalLine.IsRoutineLineAbstract Then
                        rr = CType(t.LogicalLine, RoutineLineAbstract)
                        lc.Add(rr)
                    End If
                Next
                Return lc
            End If
        End Get
    End Property
    Public ReadOnly Property OverridableMethodNamed(name As String) As RoutineLineAbstract
        Get
            Dim key As String = name.ToUpper
            If Not Contains(key) Then
                Return Nothing
            Else
                Dim t As Token
                Dim rr As RoutineLineAbstract
                ' Returns the first routine in group order that is Overridable or MustOverride, or
                ' Nothing if none is.
                For Each t In CType(Item(key), SameNamedIdentifierTokenCollection).Contents
                    If t.LogicalLine.IsRoutineLineAbstract Then
                        rr = CType(t.LogicalLine, RoutineLineAbstract)
                        If rr.IsOverridable OrElse rr.IsMustOverride Then
                            Return rr
                        End If
                    End If
                Next
                Return Nothing
            End If
        End Get
    End Property
    Public Function Find(name As String) As LogicalLineCollection
        Dim searchName As String = name
        Dim lc As New LogicalLineCollection
        Do
            For Each key As String In MyBase.Contents.Keys
                ' Matches keys that end in a dot and the name; with no match, the leading segment
                ' is dropped and the search repeats, so A.B.C tries *.A.B.C, then *.B.C, then *.C.
                If key Like "*." & searchName.ToUpper Then
                    For Each t As Token In CType(Item(key), SameNamedIdentifierTokenCollection).Contents
                        lc.Add(t.LogicalLine)
                    Next
                End If
            Next
            'only for "emulation" move up the heirarchy thing
            If lc.ContentsCount = 0 Then
                If searchName Like "*.*" Then
                    Dim nextIndexOf As Integer = InStr(searchName, ".")
                    If nextIndexOf > 0 Then
                        searchName = Mid(searchName, nextIndexOf + 1)
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        Return lc
    End Function
    Public Function FindUniqueNames(name As String) As ArrayList
        Dim res As New ArrayList
        Dim l As LogicalLine
        ' Keeps the distinct target-language names of the named aggregate lines found, in
        ' first-seen order.
        For Each l In Find(name).Contents
            If l.IsNamedAggregateLogicalLine Then
                Dim nLine As NamedAggregrateLogicalLine = CType(l, NamedAggregrateLogicalLine)
                Dim s As String = nLine.Name.ToTargetLanguage
                If Not res.Contains(s) Then
                    res.Add(s)
                End If
            End If
        Next
        Return res
    End Function
End Class
