''' <summary>
''' Keyword token for VB Overloads, which conversion drops in nearly every case. The one exception
''' is a Dispose routine in a class whose superclass is System.Windows.Forms.Form, where it becomes
''' "override".
''' </summary>
Public NotInheritable Class OverloadsToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsOverloadsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Overloads"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Outside a routine line the keyword is dropped.
        If LogicalLine IsNot Nothing AndAlso LogicalLine.IsRoutineLineAbstract Then
            Dim routineLine As RoutineLineAbstract = CType(LogicalLine, RoutineLineAbstract)

            ' Shared, implementing, Overrides and Overridable routines return "" before the
            ' Dispose check. For example, "Overloads Overrides Sub Dispose" in a Form subclass
            ' still yields "".
            If routineLine.Modifiers IsNot Nothing AndAlso routineLine.Modifiers.IsShared Then
                Return ""
            End If
            If routineLine.Implements IsNot Nothing AndAlso routineLine.Implements.ContentsCount > 0 Then
                Return ""
            End If
            If routineLine.Modifiers IsNot Nothing Then
                If routineLine.Modifiers.IsOverrides Then Return ""
                If routineLine.Modifiers.IsOverridable Then Return ""
            End If
            ' The converted name must be exactly "Dispose". Any other name, or a missing or
            ' different superclass, falls through to "".
            If routineLine.Name.ToTargetLanguage() = "Dispose" Then
                Dim superclass As IClassDefinition = routineLine.ContainingClassLine.Superclass
                If superclass IsNot Nothing AndAlso superclass.FullName = "System.Windows.Forms.Form" Then
                    ' if the containing class inherits from System.Windows.Forms.Form
                    ' and the Dispose is declared 'Overloads',
                    ' then the Dispose is output as an override
                    Return "override"
                End If
            End If
        End If
        Return ""
    End Function

End Class
