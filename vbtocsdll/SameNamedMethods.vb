''' <summary>
''' Collects definitions that share a method name and picks the one whose parameters best fit a
''' given argument list.
''' </summary>
Public NotInheritable Class SameNamedMethods
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal methodName As String)
        Me.New()
        Me.MethodName = methodName
    End Sub

    Private m_MethodName As String
    Public Property MethodName() As String
        Get
            Return m_MethodName
        End Get
        Set(ByVal Value As String)
            m_MethodName = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the first definition whose ModMain.ScoreDefinition score is strictly above every
    ''' earlier one, passing the current best score in. The best starts at 0, so Nothing is returned
    ''' when no definition scores above zero.
    ''' </summary>
    Public Function BestMatchForArguments(ByVal a As ArgumentCollection, Optional ByVal term As Term = Nothing) As IIdentifierDefinition

        Dim bestCount As Integer = 0
        Dim bestDef As IIdentifierDefinition = Nothing
        Dim tempCount As Integer = -1

        For Each d As IIdentifierDefinition In Contents
            tempCount = ModMain.ScoreDefinition(d, a, bestCount, False, term)
            If tempCount > bestCount Then
                bestCount = tempCount
                bestDef = d
            End If
        Next
        Return bestDef

    End Function

End Class
