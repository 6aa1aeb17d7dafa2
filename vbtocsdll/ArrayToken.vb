' Common base for the brace tokens of array literals, letting the output of a brace be suppressed.
Option Explicit On
Option Strict On

Public MustInherit Class ArrayToken
    Inherits SpecialCharacterToken


    Protected Sub New()
        MyBase.New()
    End Sub

    Public NotOverridable Overrides Function IsArrayToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Starts True; when a subclass clears it, ToTargetLanguage writes nothing for the brace
    ''' instead of the base text.
    ''' </summary>
    Protected m_ShouldConvert As Boolean = True
    Public ReadOnly Property ShouldConvert() As Boolean
        Get
            Return m_ShouldConvert
        End Get
    End Property

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    ''' <summary>
    ''' The qualifier is not passed on to the base.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ShouldConvert Then
            Return MyBase.ToTargetLanguage()
        Else
            Return ""
        End If
    End Function
End Class
