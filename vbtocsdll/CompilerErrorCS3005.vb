''' <summary>
''' Supplies CLSCompliantCompilerError with the CS3005 code, a return-type note type and the
''' attribute "System.CLSCompliant(false)" with no target prefix. It returns False from
''' ShouldInsertConversionNote, so although a note type is supplied, the base class is told not to
''' insert the note.
''' </summary>
Public NotInheritable Class CompilerErrorCS3005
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
        Return "System.CLSCompliant(false)"
    End Function

    Protected Overrides Function ShouldInsertConversionNote() As Boolean
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS3005"
    End Function
End Class
