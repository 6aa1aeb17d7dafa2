''' <summary>
''' Finds the definition line of a field's type when the field is more visible than that type, so
''' the base class can change that line's visibility and record Changed_field_type_visibility.
''' </summary>
Public NotInheritable Class CompilerErrorCS0052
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
        ElseIf Not l.IsVariableDeclarationLine Then
            Return Nothing
        Else
            ' Only the first variable defined on the declaration line is examined.
            Dim v As VariableDefinition = CType(CType(l, VariableDeclarationLine).Definitions.Contents(0), VariableDefinition)
            If v Is Nothing Then
                Return Nothing
            Else
                ' A type that is not a TypeNameToken, or one without a definition, raises inside
                ' the Try and yields Nothing.
                Try
                    l = CType(v.Type, TypeNameToken).Definition.LogicalLine
                Catch ex As Exception
                    Return Nothing
                End Try

                Return l
            End If
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0052"
    End Function

    Protected Overrides Function ConversionNoteType() As Global.vbtocs.ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.Changed_field_type_visibility
    End Function
End Class
