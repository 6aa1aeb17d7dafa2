''' <summary>
''' Finds the definition line of a type that is less visible than the property, event or field using
''' it. Event lines resolve their delegate, and variable declarations resolve their type. If that
''' fails, or the line is of another kind, the name in the error text is looked up across the
''' project.
''' </summary>
Public NotInheritable Class CompilerErrorCS0053
    Inherits CompilerErrorInconsistantAccessibility

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function LogicalLineToChangeVisibilityOn() As LogicalLine
        Dim l As LogicalLine = LogicalLine()

        If l Is Nothing Then
            Return Nothing
        ElseIf l.IsEventLine Then
            Try
                ' Any failure while resolving the delegate jumps to the name-based search below.
                Return CType(DirectCast(l, EventLine).Delegate.Definition.LogicalLine(), DelegateLine)
            Catch
                GoTo a
            End Try
        Else
            If l.IsVariableDeclarationLine Then
                Dim v = DirectCast(DirectCast(l, VariableDeclarationLine).Definitions.Contents(0), VariableDefinition)
                If Not v Is Nothing Then
                    Try
                        l = CType(v.Type, TypeNameToken).Definition.LogicalLine
                    Catch
                        GoTo a
                    End Try

                    Return l
                End If
            End If
a:
            ' Among project lines that define this name, those outside any routine and not marked
            ' public are kept. A line is returned only when exactly one remains, so an ambiguous
            ' name changes nothing.
            Dim s As String = LessAccessableMember()
            If Not Project Is Nothing Then
                Dim result As LogicalLineCollection = Project.Identifiers.Find(s)
                Dim pl As New LogicalLineCollection

                For Each l In result.Contents
                    If l.ContainingRoutineLine Is Nothing Then
                        If Not l.Modifiers Is Nothing AndAlso l.Modifiers.IsPublic Then
                        Else
                            pl.Add(l)
                        End If
                    End If
                Next

                If pl.ContentsCount = 1 Then
                    Return pl.Contents(0)
                End If
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The name comes from word 4 of the error text.
    ''' </summary>
    Private Function LessAccessableMember() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0053"
    End Function

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.Changed_property_type_visibility
    End Function
End Class
