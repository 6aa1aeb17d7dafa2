''' <summary>
''' Supplies CLSCompliantCompilerError with the CS3001 code, a
''' CLSCompliant_false_added_to_argument_type note type and the attribute text
''' "method:System.CLSCompliant(false)", so the C# "method:" target is named explicitly.
''' </summary>
Public NotInheritable Class CompilerErrorCS3001
    Inherits CLSCompliantCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_argument_type
    End Function

    Protected Overrides Function Attribute() As String
        Return "method:System.CLSCompliant(false)"
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS3001"
    End Function
End Class
