Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' Dim at class level declares a Private field. As a Boolean it starts False for each new
    ''' frmOptions instance, so every opening of the dialog begins with it unset.
    ''' </summary>
    Dim LoadEventFired As Boolean

    ''' <summary>
    ''' Public and never initialized here, so it holds Nothing unless a caller assigns it. Code that
    ''' reads it must treat Nothing as an ordinary value.
    ''' </summary>
    Public InitialNode As String

    ''' <summary>
    ''' Starts False. Code that sets it True must clear it again in a Finally block. Otherwise an
    ''' exception thrown between the two steps leaves it True for the rest of this instance's life.
    ''' </summary>
    Private _loadingStringSubstitutions As Boolean

End Class
