''' <summary>
''' Represents a ReDim statement and records whether Preserve was given. The remaining tokens are
''' split into one ReDimVariable per target, and each target's C# statement is written on its own
''' line.
''' </summary>
Public NotInheritable Class ReDimLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsReDimLine() As Boolean
        Return True
    End Function

    Public Property Variables As ReDimVariableCollection
    Public Property PreserveSpecified As Boolean

#End Region

#Region "Methods"
    Protected Overrides Function Parse() As Boolean
        Dim s As Token = Nothing
        If Me.TokenCount > 1 Then
            ' Preserve marks the file as needing the VB compiler services, because the preserving
            ' conversion may call CopyArray from that library. The variable list then starts after
            ' Preserve instead of after ReDim.
            If Me.SecondLogicalToken.IsPreserveToken Then
                PreserveSpecified = True
                File.NeedsCompilerServices = True
                s = Me.SecondLogicalToken
            Else
                PreserveSpecified = False
                s = Me.FirstLogicalToken
            End If
        End If
        ' The variable range runs from the token after ReDim, or after Preserve, through the last
        ' logical token.
        Variables = New ReDimVariableCollection(Me, s.NextLogicalToken.LogicalLineIndex, LastLogicalTokenIndex)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim ret2 As String = ""
        ' Statements are joined with newlines only between variables, so the result has no
        ' trailing newline.
        For Each v As ReDimVariable In Variables.Contents
            If ret2 = "" Then
                ret2 = v.ToTargetLanguage()
            Else
                ret2 = ret2 & vbNewLine & v.ToTargetLanguage()
            End If
        Next

        Return ret2
    End Function
#End Region
End Class
