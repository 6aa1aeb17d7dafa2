''' <summary>
''' Abstract option line with an on/off state: building it from an undefined line sets IsOn when any
''' of its tokens is an OnToken, and IsOff reads the inverse.
''' </summary>
Public MustInherit Class BinaryOptionLine
    Inherits OptionLine

    Protected Sub New()
        Call MyBase.New()
    End Sub
    Protected Sub New(ul As UndefinedLine)
        Call MyBase.New(ul)
        If Tokens.AnyTokenIs(GetType(OnToken)) Then
            IsOn = True
        Else
            IsOn = False
        End If
    End Sub
    Private m_IsOn As Boolean
    Public Property IsOn() As Boolean
        Get
            Return m_IsOn
        End Get
        Set(ByVal value As Boolean)
            m_IsOn = value
        End Set
    End Property
    Public Function IsOff() As Boolean
        Return Not IsOn
    End Function

End Class
