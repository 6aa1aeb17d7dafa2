''' <summary>
''' String-keyed collection backed by a Hashtable that is created on first access. Add skips Nothing
''' items. The merging Add copies each key of another collection through that same Add, so a key
''' already present makes Hashtable.Add throw. Item returns the stored value, or Nothing for an
''' absent key, and Keys returns a snapshot ArrayList.
''' </summary>
Public Class VBConverterIndexedObjectCollection
    Inherits VBConverterObject

#Region "Members"
    Private m_contents As Hashtable 'of VBConverterObject
#End Region

#Region "New"
    Public Sub New()
       
    End Sub
#End Region

#Region "Methods"
    Public Overrides Function ToString() As String
        Return "Collection With " & ContentsCount() & " Objects"
    End Function
#End Region

#Region "Properties"
    Public Property Contents() As Hashtable
        'of VBConverterObject
        Get
            If IsNothing(m_contents) Then
                m_contents = New Hashtable
            End If
            Return m_contents
        End Get
        Set(ByVal value As Hashtable)
            m_contents = value
        End Set
    End Property

#End Region

#Region "Functions"

    Public Sub Add(ByVal key As String, ByVal item As Object)

        If Not IsNothing(item) Then Contents.Add(key, item)

    End Sub

    Public Sub Add(ByVal collection As VBConverterIndexedObjectCollection)

        If Not IsNothing(collection) Then

            Dim Key As String
            For Each key In collection.Keys
                Me.Add(key, collection.Item(key))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Because this is the default property, coll(key) gives a Boolean presence test rather than
    ''' the stored item; use Item to get the value.
    ''' </summary>
    Default Public Overridable ReadOnly Property Contains(ByVal key As String) As Boolean
        Get
            If Contents.Contains(key) Then
                Contains = True
            Else
                Contains = False
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property Item(ByVal key As String) As Object
        Get
            Return Contents(key)
        End Get
    End Property

    Public ReadOnly Property Keys() As ArrayList
        Get
            ' Returns a copy, so callers can change the table while looping over these keys.
            Return New ArrayList(Contents.Keys())
        End Get
    End Property

    Public ReadOnly Property ContentsCount() As Integer
        Get
            Return Contents.Count
        End Get
    End Property

#End Region

End Class
