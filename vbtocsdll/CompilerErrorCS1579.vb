''' <summary>
''' Repairs CS1579 in a foreach header by rewriting the collection after " in ". When the error text
''' names a method group called GetEnumerator, the collection gets "()" appended; anything else is
''' cast with "(IEnumerable) ". A foreach over a single identifier whose definition line has a
''' current compiler error is left unfixed instead.
''' </summary>
Public NotInheritable Class CompilerErrorCS1579
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim typeName As String
        Dim collectionTypeName As String
        Dim terms() As String

        If LogicalLine IsNot Nothing AndAlso LogicalLine.IsForEachLine() Then
            Dim collection As CollectionExpressionTokenCollection
            Dim definition As LogicalLine
            Dim sameNamedTokens As SameNamedIdentifierTokenCollection
            Dim symbolDefinition As LogicalLine

            collection = DirectCast(LogicalLine, ForEachLine).Collection
            ' Only a collection that is a single identifier reference is checked. With no known
            ' definition, the first same-named identifier in the containing routine, looked up by
            ' its upper-cased target-language text, takes its place.
            If collection.Contents.Length = 1 AndAlso collection(0).IsIdentifierReferenceToken Then
                definition = collection(0).AsIdentifierReferenceToken.Definition.LogicalLine
                If definition Is Nothing AndAlso LogicalLine.ContainingRoutineLine() IsNot Nothing Then
                    sameNamedTokens = LogicalLine.ContainingRoutineLine().Identifiers().Contents(collection(0).ToTargetLanguage("").ToUpper())
                    If sameNamedTokens.ContentsCount > 0 Then
                        'There is a same named symbol but there is no definition in the usual place.  Could be we just haven't processed it yet
                        symbolDefinition = sameNamedTokens.Item(0).LogicalLine
                        definition = symbolDefinition
                    End If
                End If
                If definition IsNot Nothing AndAlso CurrentCompilerErrorFor(definition) IsNot Nothing Then
                    'This could be the same error being fixed but we cannot tell; regardless just leave the error and when the same error happens here say that we can't fix.
                    Fixed = False
                    Return MyBase.FixLine()
                End If
            End If
        End If

        typeName = ""
        collectionTypeName = ""
        terms = Split(ErrorText(), "'")
        ' Splitting on quotes puts quoted text at odd indexes: "a 'x' b 'method group' c
        ' 'GetEnumerator' d" gives terms(3) "method group" and terms(5) "GetEnumerator". Fewer
        ' than six pieces leave both empty.
        If terms.Length > 5 Then
            typeName = terms(3)
            collectionTypeName = terms(5)
        End If

        Dim line As String
        Dim pos As Integer

        line = LineText()
        pos = SearchTargetLineFor(line, " in ")
        If pos = 0 Then
            Return MyBase.FixLine()
        Else
            Dim fixedLine As String

            ' pos is the 1-based start of " in ", so Left(line, pos + 3) keeps up to its trailing
            ' space and pos + 4 starts the collection.
            fixedLine = Left(line, pos + 3)
            If typeName = "method group" AndAlso collectionTypeName = "GetEnumerator" Then
                Dim term As String

                term = ExpressionStartingAt(Mid(line, pos + 4))
                ' Example: "foreach (int i in GetItems)", with ExpressionStartingAt returning
                ' "GetItems", becomes "foreach (int i in GetItems())".
                fixedLine = fixedLine & term & "()" & Mid(line, pos + 4 + term.Length)
            Else
                fixedLine = fixedLine & "(IEnumerable) " & Mid(line, pos + 4)
            End If

            Fixed = True
            Return fixedLine
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1579"
    End Function
End Class
