''' <summary>
''' Base for VB Option statements. Parsing stores the third logical token as Value, and the line is
''' never converted to the target language.
''' </summary>
Public MustInherit Class OptionLine
    Inherits NonAggregateLogicalLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsOptionLine() As Boolean
        Return True
    End Function

    Private m_value As Token
    Public Property Value As Token
        Get
            Return m_value
        End Get
        Set(value As Token)
            m_value = value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        ' For "Option Strict On" the tokens are Option, Strict and On, so Value becomes the On
        ' token. Parse always reports success.
        Value = ThirdLogicalToken()
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
        Get
            Return False
        End Get
    End Property
End Class
