Option Explicit On
Option Strict On

Public NotInheritable Class ArgumentInitializerTokenCollection
    Inherits VariableConstantInitializerTokenCollection


    Public Sub New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal definition As ArgumentDefinition)
        MyBase.New(tokenCollection, startIndex, endIndex, definition)
    End Sub

    ''' <summary>
    ''' A single-token default naming a constant is written as that constant's value. Anything else
    ''' goes to the base output.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If LiteralValue Is Nothing AndAlso ContentsCount() = 1 Then
            Try
                'We may need to use a local constant.
                Dim tkn As Token = Contents(0)
                If tkn.IsIdentifierReferenceToken() Then
                    Dim idDef As IIdentifierDefinition = (CType(tkn, IdentifierReferenceToken)).Definition
                    If idDef IsNot Nothing Then
                        ' The CType throws when the definition is not a ConstantNameToken, which
                        ' lands in the empty Catch.
                        Return (CType(idDef, ConstantNameToken)).Definition.Value.ToTargetLanguage()
                    End If
                End If
            Catch
                'An exception will occur if the token doesn't point to a definition.
                'In that case, just do the normal thing.
            End Try
        End If
        Return MyBase.ToTargetLanguage(qualifier)
    End Function
End Class
