''' <summary>
''' Supplies CLSCompliantCompilerError with the CS3002 code, a
''' CLSCompliant_false_added_to_return_type note type and the attribute text
''' "method:System.CLSCompliant(false)", with the C# "method:" target named explicitly.
''' </summary>
Public NotInheritable Class CompilerErrorCS3002
    Inherits CLSCompliantCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_return_type
    End Function

    Protected Overrides Function Attribute() As String
        Return "method:System.CLSCompliant(false)"
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS3002"
    End Function
End Class
