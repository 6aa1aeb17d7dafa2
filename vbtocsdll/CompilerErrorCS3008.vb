''' <summary>
''' Supplies the CS3008 details that the CLS-compliance base class asks for: the error number, a
''' conversion note kind and the attribute text. The attribute target depends on the logical line. A
''' variable or constant declaration gives field, a property line gives property, and an enum or
''' class line gives type. A missing or other line falls back to property. The note kind is the
''' property one whichever target is picked.
''' </summary>
Public NotInheritable Class CompilerErrorCS3008
    Inherits CLSCompliantCompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_property_type
    End Function
    Protected Overrides Function [Attribute]() As String
        Dim l As LogicalLine
        l = LogicalLine()
        If Not l Is Nothing Then
            If l.IsVariableConstantDeclarationLine() Then
                Return "field:System.CLSCompliant(false)"
            ElseIf l.IsPropertyLine() Then
                Return "property:System.CLSCompliant(false)"
            ElseIf l.IsEnumLine OrElse l.IsClassLine Then
                Return "type:System.CLSCompliant(false)"
            End If
        End If
        Return "property:System.CLSCompliant(false)"
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS3008"
    End Function
End Class
