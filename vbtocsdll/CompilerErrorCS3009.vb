''' <summary>
''' Supplies the CS3009 details for the CLS-compliance base class: the error number, the base-type
''' conversion note, and attribute text that always targets the type without looking at the line.
''' Both constructors only forward to the base.
''' </summary>
Public NotInheritable Class CompilerErrorCS3009
    Inherits CLSCompliantCompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Protected Overrides Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.CLSCompliant_false_added_to_base_type
    End Function
    Protected Overrides Function [Attribute]() As String
        Return "type:System.CLSCompliant(false)"
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS3009"
    End Function
End Class
