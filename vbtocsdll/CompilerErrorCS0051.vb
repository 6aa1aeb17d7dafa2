''' <summary>
''' Finds the definition line of a type that is less visible than a method parameter using it; the
''' inconsistent-accessibility base class changes the visibility on that line and records a
''' Changed_type_visibility note.
''' </summary>
Public NotInheritable Class CompilerErrorCS0051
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
        ElseIf l.IsRoutineLineAbstract Then
            Dim argType = TypeName()
            ' On routine lines, each argument whose type ends in the same dotted segment as
            ' TypeName is resolved through its type token's definition. When that definition is
            ' missing, a member lookup by name is used, and the first line found is returned.
            For Each arg As ArgumentDefinition In CType(l, RoutineLineAbstract).Arguments.Contents
                Dim s() As String = Split(arg.Type.ToTargetLanguage(""), ".")
                If s(UBound(s)) = argType Then
                    ' A failed cast or lookup is swallowed and the scan moves on to the next
                    ' argument.
                    Try
                        Dim definition As IIdentifierDefinition

                        definition = CType(arg.Type, TypeNameToken).Definition

                        If definition Is Nothing Then
                            definition = FindMemberDefinition(TypeName())
                        End If

                        If Not definition Is Nothing Then
                            Return definition.LogicalLine
                        End If
                    Catch
                    End Try
                End If
            Next
        ElseIf l.IsExternalMethodLine Then
            ' On external method lines, the first identifier reference whose C# text equals
            ' TypeName and whose definition has a line gives the result.
            For Each idRef As IdentifierReferenceToken In l.IdentifierReferenceTokens.Contents
                If idRef.ToTargetLanguage("") = TypeName() Then
                    If Not idRef.Definition Is Nothing Then
                        l = idRef.Definition.LogicalLine()

                        If Not l Is Nothing Then
                            Return l
                        End If
                    End If
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The name is word 4 of the error text, or word 5 when word 4 is "ref", reduced to its last
    ''' dotted segment: words "ref" and "Ns.Item" give "Item".
    ''' </summary>
    Private Function TypeName() As String
        Dim s As String = ErrorTextWord(4)

        If s = "ref" Then
            s = ErrorTextWord(5)
        End If

        Dim t As String() = Split(s, ".")
        Return t(UBound(t))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0051"
    End Function

    Protected Overrides Function ConversionNoteType() As Global.vbtocs.ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.Changed_type_visibility
    End Function
End Class
