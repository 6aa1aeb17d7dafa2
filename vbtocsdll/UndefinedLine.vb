' Represents a source line that has not yet been recognised as any specific statement kind. The
' three-argument constructor links the line into the chain of logical lines. It also picks the
' line's Parent from the nearest earlier significant line. ClassifyLine passes the line to
' LineClassifier.Classify2 to get a specific line type, and ToTargetLanguage emits its tokens as
' one statement.
Option Strict Off

Public NotInheritable Class UndefinedLine
    Inherits LogicalLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, physicalLine)
    End Sub

    ''' <summary>
    ''' The line becomes a child of an earlier line that opens a block. After any other earlier
    ''' line, it shares that line's Parent.
    ''' </summary>
    Public Sub New(ByVal vbFile As VBFile, ByVal previousLine As LogicalLine, ByVal physicalLine As PhysicalLine)
        Call MyBase.New(vbFile, physicalLine)
        Me.PreviousLogicalLine = previousLine
        If Not IsNothing(Me.PreviousLogicalLine) Then Me.PreviousLogicalLine.NextLogicalLine = Me

        ' Comment lines, blank lines and similar lines are skipped so they never become a parent.
        ' With no earlier significant line, Parent is Nothing.
        If previousLine IsNot Nothing AndAlso Not previousLine.IsSignificant Then previousLine = previousLine.PreviousSigificantLine
        If previousLine Is Nothing Then
            Me.Parent = Nothing
            Exit Sub
        End If

        If previousLine.IsAggregateLogicalLine Then
            Dim previousLineAsNamedAggregrateLogicalLine As NamedAggregrateLogicalLine
            Dim previousLineAsPropertyLine As PropertyLine
            If previousLine.IsNamedAggregateLogicalLine Then
                previousLineAsNamedAggregrateLogicalLine = CType(previousLine, NamedAggregrateLogicalLine)
                ' MustOverride members and members declared directly in an interface have no body,
                ' so the new line is their sibling rather than their child.
                If (previousLineAsNamedAggregrateLogicalLine.Modifiers IsNot Nothing AndAlso previousLineAsNamedAggregrateLogicalLine.Modifiers.IsMustOverride) OrElse
                    (previousLine.ContainingInterfaceLine IsNot Nothing AndAlso
                    Not previousLine.IsEnumLine AndAlso
                    previousLine.ContainingClassLine(Nothing) Is Nothing AndAlso
                    Not previousLine.IsClassLine) Then
                    Me.Parent = previousLine.Parent
                ElseIf previousLine.IsPropertyLine Then
                    If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2010OrGreater Then
                        previousLineAsPropertyLine = CType(previousLine, PropertyLine)
                        ' When the flag is set, a property has no body in two cases: it is
                        ' auto-implemented and the next physical line is not Get or Set, or it has
                        ' a default value and no non-static initializer.
                        If (previousLineAsPropertyLine.IsAutoImplementedProperty AndAlso
                            physicalLine.NextLineText.Trim <> "Get" AndAlso
                            physicalLine.NextLineText.Trim <> "Set") OrElse
                           (previousLineAsPropertyLine.HasDefaultValue AndAlso
                            Not previousLineAsPropertyLine.HasNonStaticInitializer) Then
                            Me.Parent = previousLine.Parent
                        Else
                            Me.Parent = previousLine
                        End If
                    Else
                        Me.Parent = previousLine
                    End If
                Else
                    Me.Parent = previousLine
                End If
                Exit Sub
            End If
            ' An aggregate line that is not a named aggregate becomes the parent.
            Me.Parent = previousLine
        Else
            Me.Parent = previousLine.Parent
        End If
    End Sub

    Public Overrides Function IsUndefinedLine() As Boolean
        Return True
    End Function

    Public ReadOnly Property ClassifyLine(Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        Get
            Return LineClassifier.Classify2(Me, raiseErrorEvents)
        End Get
    End Property

    ''' <summary>
    ''' Joins each token's target text, with an empty qualifier, and ends with a semicolon, so no
    ''' tokens give just ";". An exact result of "Finalize();" is emitted commented out.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String = ""
        For Each t As Token In Tokens.Contents
            result &= t.ToTargetLanguage("")
        Next
        result &= ";"
        If result = "Finalize();" Then
            result = "//Finalize();"
        End If
        Return result
    End Function

    ''' <summary>
    ''' Ignoring case, these do not count as significant: lines starting with an apostrophe or "REM
    ''' ", blank lines, text of two or more characters wrapped in angle brackets, and On Error
    ''' Resume Next.
    ''' </summary>
    Public Overrides ReadOnly Property IsSignificant As Boolean
        Get
            Dim lineText As String = Me.Text
            lineText = lineText.ToUpper.Trim
            If lineText Like "'*" OrElse
               lineText Like "REM *" Then Return False
            If lineText = "" Then Return False
            If lineText.Length > 1 AndAlso Left(lineText, 1) = "<" AndAlso Right(lineText, 1) = ">" Then Return False ' Added to check attributes in case of multiline attributes
            If lineText = "ON ERROR RESUME NEXT" Then Return False

            Return True
        End Get
    End Property
End Class
