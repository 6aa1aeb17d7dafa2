''' <summary>
''' Fixes inconsistent-accessibility errors by changing modifiers on a logical line that each
''' subclass picks. If there is no line or it has no modifiers, the base FixLine result is returned
''' without marking the error fixed. LineVisibility takes the first space-separated word of the line
''' text, ignoring case, as the wanted visibility. Private and Protected force that modifier. Public
''' normally forces public, except when the line is already public inside a non-public container;
''' then the container is made public instead. Unknown also forces public. The changed line is
''' reconverted, Fixed is set and the subclass's note is inserted before the base FixLine result is
''' returned.
''' </summary>
Public MustInherit Class CompilerErrorInconsistantAccessibility
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Protected MustOverride Function LogicalLineToChangeVisibilityOn() As LogicalLine
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
    Public Overrides Function FixLine() As String
        Dim lllctvo As LogicalLine
        Dim modifiers As ModifierTokenCollection

        lllctvo = LogicalLineToChangeVisibilityOn()
        If lllctvo Is Nothing Then
            Return MyBase.FixLine()
        End If
        modifiers = lllctvo.Modifiers
        If modifiers Is Nothing Then
            Return MyBase.FixLine()
        End If
        Select Case LineVisibility()
            Case Visibility.Private
                modifiers.ForcePrivate()
            Case Visibility.Protected
                modifiers.ForceProtected()
            Case Visibility.Public
                If modifiers.IsPublic Then
                    If Not (lllctvo.ContainingNamedAggregateLogicalLine Is Nothing) Then
                        Dim naApi As NamedAggregrateLogicalLine
                        naApi = lllctvo.ContainingNamedAggregateLogicalLine()
                        If Not naApi.Modifiers Is Nothing Then
                            If Not naApi.Modifiers.IsPublic Then
                                naApi.Modifiers.ForcePublic()
                                naApi.ReconvertLogicalLine()
                                Fixed = True
                                InsertConversionNote(ConversionNoteType())
                                Return MyBase.FixLine()
                            End If
                        End If
                    End If
                End If
                modifiers.ForcePublic()
            Case Visibility.Unknown
                modifiers.ForcePublic()
        End Select

        lllctvo.ReconvertLogicalLine()
        Fixed = True
        InsertConversionNote(ConversionNoteType())
        Return MyBase.FixLine()
    End Function
    Protected Enum Visibility
        [Public]
        [Private]
        [Protected]
        Unknown
    End Enum
    Protected Function LineVisibility() As Visibility
        Dim strArray() As String = Split(LineText, " ")
        If UBound(strArray) = -1 Then
            Return Visibility.Unknown
        End If
        Select Case strArray(0).ToUpper.Trim
            Case "PUBLIC"
                Return Visibility.Public
            Case "PRIVATE"
                Return Visibility.Private
            Case "PROTECTED"
                Return Visibility.Protected
            Case Else
                Return Visibility.Unknown
        End Select
    End Function
    Protected MustOverride Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
End Class
