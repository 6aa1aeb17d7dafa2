''' <summary>
''' One row pairing a VB line with its C# text, each with its own line number.
''' </summary>
Public NotInheritable Class SideBySideLine
    Inherits VBConverterObject

    ''' <summary>
    ''' Stores the VB source text and returns it exactly as set, with no trimming or null check.
    ''' </summary>
    Private m_VbText As String
    Public Property VbText() As String
        Get
            Return m_VbText
        End Get
        Set(ByVal Value As String)
            m_VbText = value
        End Set
    End Property

    Private m_CsText As String
    Public Property CsText() As String
        Get
            Return m_CsText
        End Get
        Set(ByVal Value As String)
            m_CsText = value
        End Set
    End Property

    ''' <summary>
    ''' The VB and C# line numbers are separate fields, so the two sides of a row can carry
    ''' different numbers.
    ''' </summary>
    Private m_VbLineNbr As Integer
    Public Property VbLineNbr() As Integer
        Get
            Return m_VbLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_VbLineNbr = value
        End Set
    End Property

    ''' <summary>
    ''' Like VbLineNbr, this stays zero until it is set.
    ''' </summary>
    Private m_CsLineNbr As Integer
    Public Property CsLineNbr() As Integer
        Get
            Return m_CsLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_CsLineNbr = value
        End Set
    End Property
End Class
