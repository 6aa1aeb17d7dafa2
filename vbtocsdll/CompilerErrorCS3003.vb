''' <summary>
''' Supplies CLSCompliantCompilerError with the CS3003 code, a
''' CLSCompliant_false_added_to_variable_type note type and a CLSCompliant(false) attribute whose C#
''' target depends on the kind of line.
''' </summary>
Public NotInheritable Class CompilerErrorCS3003
    Inherits CLSCompliantCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_variable_type
    End Function

    Protected Overrides Function Attribute() As String
        ' A property line gets the "property:" target; any other line, including one with no
        ' LogicalLine, gets "field:".
        If LogicalLine IsNot Nothing AndAlso LogicalLine.IsPropertyLine() Then
            Return "property:System.CLSCompliant(false)"
        End If
        Return "field:System.CLSCompliant(false)"
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS3003"
    End Function
End Class
