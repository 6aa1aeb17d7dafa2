Public MustInherit Class LineCollection
    Inherits VBConverterObject

#Region "Attributes"

    Public Contents As List(Of LineAbstract) = New List(Of LineAbstract)()

#End Region

#Region "Methods"

    '*************************************************************************************
    'Add
    '
    'Written On: 4/28/12
    '
    'Purpose: Add the passed item to the collection
    '*************************************************************************************
    Public Sub Add(ByVal item As LineAbstract)

        ' Nothing is silently ignored, so the collection never gains a null through Add.
        If item Is Nothing Then
            Return
        End If

        Contents.Add(item)

    End Sub

    '*************************************************************************************
    'Add
    '
    'Written On: 4/28/12
    '
    'Purpose: Add the contents of the passed in collection to the collection
    '*************************************************************************************
    Public Sub Add(ByVal lc As LineCollection)

        If lc Is Nothing Then
            Return
        End If

        ' The same line objects are shared with lc, not copies of them.
        Contents.AddRange(lc.Contents)

    End Sub

    '*************************************************************************************
    'Contains
    '
    'Written On: 7/29/14
    '
    'Purpose: Returns true if the passed line is in the collection
    '*************************************************************************************
    Public Function Contains(ByVal line As LineAbstract) As Boolean

        If line Is Nothing Then
            Return False
        End If

        For Each l In Contents

            ' Membership is by reference identity, not Equals, so an equal but distinct line is
            ' not found.
            If l Is line Then
                Return True
            End If

        Next

        Return False

    End Function

    '*************************************************************************************
    'Insert
    '
    'Written On: 4/28/12
    '
    'Purpose: Add the passed item at the specified index
    '*************************************************************************************
    Public Sub Insert(ByVal index As Integer, ByVal line As LineAbstract)

        Dim i As Integer

        ' Grows the list by one, then shifts items right from the end down to index. For example,
        ' [A,B,C] with Insert(1,X) gives [A,X,B,C]. An index equal to the count appends.
        Contents.Add(Nothing)
        'make room for the new line

        For i = ContentsCount() - 1 To index + 1 Step -1
            Contents(i) = Contents(i - 1)
        Next i

        ' Unlike Add, Insert stores Nothing if it is passed.
        Contents(index) = line

    End Sub

    '*************************************************************************************
    'ContentsCount
    '
    'Written On: 4/28/12
    '
    'Purpose: Return the number of contents in the collection
    '*************************************************************************************
    Public Function ContentsCount() As Integer

        Return Contents.Count

    End Function

#End Region

#Region "Properties"

    '*************************************************************************************
    'Index
    '
    'Written On: 4/28/12
    '
    'Purpose: Return the requested item
    '*************************************************************************************
    Default Public ReadOnly Property Index(ByVal i As Integer) As LineAbstract

        Get
            ' Default property, so a collection can be indexed directly as c(i).
            Return Contents(i)
        End Get

    End Property

    '*************************************************************************************
    'TokenCount
    '
    'Purpose: Return the number of tokens in the collection
    '*************************************************************************************
    Public ReadOnly Property TokenCount() As Integer

        Get

            Dim iCount As Integer
            iCount = 0

            ' Sum of every line's token count; 0 for an empty collection.
            For i = 0 To ContentsCount() - 1
                With Index(i)
                    iCount = iCount + .TokenCount()
                End With
            Next i

            Return iCount

        End Get

    End Property

#End Region

End Class
