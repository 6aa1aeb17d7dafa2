''' <summary>
''' Repairs CS0050, a return type less visible than its method, by finding the line that declares
''' that type.
''' </summary>
Public Class CompilerErrorCS0050
    Inherits CompilerErrorInconsistantAccessibility

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS0050"
    End Function

    Protected Overrides Function ConversionNoteType() As Global.vbtocs.ModConversionNoteType.ConversionNoteType
        Return ModConversionNoteType.ConversionNoteType.Changed_return_type_visibility
    End Function

    ''' <summary>
    ''' Resolves the declaration line whose visibility should change: the return type's class, else
    ''' its delegate, else, in VS2005-or-later projects, the class of a single generic argument;
    ''' Nothing when none is found.
    ''' </summary>
    Protected Overrides Function LogicalLineToChangeVisibilityOn() As LogicalLine
        Dim prevLine = MyBase.LogicalLine

        ' Without a base logical line there is nothing to inspect, which also keeps the later
        ' generic check from reading a null line.
        If prevLine Is Nothing Then
            Return Nothing
        ElseIf prevLine.IsNamedAggregateLogicalLine Then
            Dim line As NamedAggregrateLogicalLine = prevLine

            If Not line.Type Is Nothing AndAlso _
                    line.Type.IsTypeNameToken AndAlso _
                    Not CType(line.Type, TypeNameToken).Definition Is Nothing AndAlso _
                    CType(line.Type, TypeNameToken).Definition.IsClassNameToken Then
                ' The return type names a class whose definition is known, so that class's own
                ' declaration line is the one to change.
                Return DirectCast(CType(line.Type, TypeNameToken).Definition, ClassNameToken).LogicalLine
            Else
                ' Any other definition is tried as a delegate; if it is not a DelegateNameToken,
                ' or the type or its definition is missing, the resulting exception is swallowed
                ' and the generic check below runs instead.
                Try
                    Dim delegateLine As LogicalLine = DirectCast(CType(line.Type, TypeNameToken).Definition, DelegateNameToken).LogicalLine

                    ' A delegate token with no recorded line also falls through to the generic
                    ' check.
                    If Not delegateLine Is Nothing Then
                        Return delegateLine
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        ' VS2005 and later: with exactly one generic argument on the return type, such as List(Of
        ' Foo) with Foo a class, Foo's declaration is returned. Two or more arguments give
        ' Nothing.
        If (Not ModMain.CurrentProject Is Nothing) AndAlso _
                ModMain.CurrentProject.IsVS2005OrGreater AndAlso _
                prevLine.IsNamedAggregateLogicalLine Then

            Dim newPrevLine As NamedAggregrateLogicalLine = prevLine

            If Not newPrevLine Is Nothing AndAlso _
                    Not newPrevLine.Type Is Nothing AndAlso _
                    Not newPrevLine.ReturnGenericDefinition Is Nothing AndAlso _
                    newPrevLine.ReturnGenericDefinition.ContentsCount = 1 Then
                Dim genericDefinition As GenericTypeDefinition = _
                    CType(newPrevLine.ReturnGenericDefinition(0), GenericTypeDefinition)

                If Not genericDefinition.GenericTypeName.Definition Is Nothing AndAlso _
                        genericDefinition.GenericTypeName.Definition.IsClassNameToken Then
                    Return CType(genericDefinition.GenericTypeName.Definition, ClassNameToken).LogicalLine
                End If
            End If
        End If

        ' Reached when neither the return type nor a single generic argument resolves to a known
        ' declaration.
        Return Nothing
    End Function
End Class
