''' <summary>
''' Holds the tokens of an attribute list, answers whether it names the typed data set generator or
''' the extension attribute, and renders the list for the target language. Rendering takes the base
''' text, closes up spaces inside square brackets and qualifies Runtime. as System.Runtime. When the
''' current project reports VS2008 or later, it also deletes every listed spelling of the Extension
''' attribute, and it trims the result last. Both queries pass exceptions to HandleException and
''' then answer False.
''' </summary>
Public Class AttributeTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

#Region "Convert"
    Public Function HasTypedDataSetAttribute() As Boolean
        Try
            For Each t As Token In Contents
                ' Exact, case-sensitive match on each token's value, unlike the extension check
                ' below.
                If t.Value = "System.Data.Design.TypedDataSetGenerator" Then Return True
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Function HasExtensionAttribute() As Boolean
        Try
            For Each it As IdentifierReferenceToken In IdentifierReferenceTokens()
                ' Upper-casing lets any capitalization match, but only the four listed
                ' qualifications count: Runtime.CompilerServices.Extension matches, Foo.Extension
                ' does not.
                Dim s As String = it.Value.ToUpper
                If s = "SYSTEM.RUNTIME.COMPILERSERVICES.EXTENSION" OrElse s = "RUNTIME.COMPILERSERVICES.EXTENSION" OrElse s = "COMPILERSERVICES.EXTENSION" OrElse s = "EXTENSION" Then Return True
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage(qualifier)
        s = TargetLineReplace(s, "[ ", "[", 0)
        s = TargetLineReplace(s, " ]", "]", 0)

        ' Runs after the bracket spaces are closed so that "[ Runtime." also becomes
        ' "[System.Runtime.".
        s = TargetLineReplace(s, "[Runtime.", "[System.Runtime.", 0)
        s = TargetLineReplace(s, " Runtime.", " System.Runtime.", 0)
        ' Longer qualifications are removed first, because removing "CompilerServices.Extension(),
        ' " earlier would leave a stray "System.Runtime." behind in
        ' "System.Runtime.CompilerServices.Extension(), ".
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
            s = TargetLineReplace(s, "[System.Runtime.CompilerServices.Extension()]", "", 0)
            s = TargetLineReplace(s, ", System.Runtime.CompilerServices.Extension()", "", 0)
            s = TargetLineReplace(s, "System.Runtime.CompilerServices.Extension(), ", "", 0)
            s = TargetLineReplace(s, "[Runtime.CompilerServices.Extension()]", "", 0)
            s = TargetLineReplace(s, ", Runtime.CompilerServices.Extension()", "", 0)
            s = TargetLineReplace(s, "Runtime.CompilerServices.Extension(), ", "", 0)
            s = TargetLineReplace(s, "[CompilerServices.Extension()]", "", 0)
            s = TargetLineReplace(s, ", CompilerServices.Extension()", "", 0)
            s = TargetLineReplace(s, "CompilerServices.Extension(), ", "", 0)
            s = TargetLineReplace(s, "[Extension()]", "", 0)
            s = TargetLineReplace(s, ", Extension()", "", 0)
            s = TargetLineReplace(s, "Extension(), ", "", 0)
            s = TargetLineReplace(s, "[Extension]", "", 0)
        End If

        ' Trimming drops whitespace left behind when a whole attribute list was deleted.
        Return s.Trim
    End Function
#End Region
End Class
