''' <summary>
''' Parses and renders one range-variable clause of a LINQ query: a name, an optional As type with
''' optional Of generic arguments and array parentheses, and the collection expression after In. The
''' constructor splits a token span into these parts, and ToTargetLanguage joins them back as "type
''' name in expression" text. Positions passed to the TokenCollection constructors are indexes into
''' tc, found by subtracting tc(0).LogicalLineIndex from a token's logical-line index. So tc has to
''' be a contiguous slice of a single logical line for those indexes to line up.
''' </summary>
Public Class FromSource
    Inherits VBConverterObject


    Public Name As RangeNameToken
    Public [Type] As IIdentifierDefinition
    ''' <summary>
    ''' Holds the parenthesis groups that follow the type name, and any generic arguments, when the
    ''' name is declared with As.
    ''' </summary>
    Private ArrayDefinition As ArrayDefinitionTokenCollection
    Private GenericTypeValues As TokenCollection ' values in parens after the Keyword Of, Example: List(Of Integer) the values are Of Integer

    Public CollectionExpression As TokenCollection ' this variable is not a range variable name, rather an expression such as customers Or Linq.Expression

    Public Sub New()

    End Sub

    ''' <summary>
    ''' startPos must point at the range variable name and endPos at the last token of the clause.
    ''' Any exception goes to HandleException, which can leave later fields unset.
    ''' </summary>
    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer)
        Try


            Name = New RangeNameToken(tc(startPos))

            ' find where In token is, so we can know when the name clause is finished

            Dim inPos As Integer = 0
            ' inPos stays 0 when no In token lies in the range, so the inPos > startPos test
            ' further down skips CollectionExpression.
            For i = startPos To endPos
                If tc(i).GetType Is GetType(InToken) Then
                    inPos = i
                    Exit For
                End If
            Next i

            ' Only an As right after the name enables type parsing; the token after the type name
            ' then decides whether generic arguments or array parentheses follow.
            If tc(startPos + 1).IsAsToken Then
                [Type] = New TypeNameToken(tc(startPos + 2))
                Dim curTok As Token
                curTok = tc(startPos + 3)

                If curTok IsNot Nothing AndAlso curTok.IsLeftParenToken Then
                    Dim nt As Token = curTok.NextLogicalToken
                    If nt IsNot Nothing AndAlso nt.IsOfToken Then
                        Dim rp As RightParenToken = CType(curTok, LeftParenToken).MatchingRightParenToken
                        If rp IsNot Nothing Then
                            ' For "x As List(Of Integer)" the generic span runs from the left
                            ' paren to its matching right paren, both included. curTok then moves
                            ' past it, so a following paren is read as an array definition rather
                            ' than as generic arguments.
                            GenericTypeValues = New TokenCollection(tc, curTok.LogicalLineIndex - tc(0).LogicalLineIndex, rp.LogicalLineIndex - tc(0).LogicalLineIndex)
                            curTok = rp.NextLogicalToken
                        End If
                    End If
                End If

                If curTok IsNot Nothing AndAlso curTok.IsLeftParenToken Then
                    ' array definition
                    Dim pos As Integer = curTok.LogicalLineIndex - tc(0).LogicalLineIndex

                    Dim closePos As Integer
                    ' Adjacent paren groups such as "(2)(3)" are merged. After each closer, if the
                    ' very next token is another left paren, the scan restarts there, so closePos
                    ' ends at the last group's closing paren.
                    Do
                        closePos = IndexOfClosingParen(tc, pos, endPos)
                        If closePos < endPos AndAlso tc(closePos + 1).IsLeftParenToken Then
                            pos = closePos + 1
                        Else
                            Exit Do
                        End If
                    Loop

                    ' The array definition spans from the first array paren through closePos.
                    ArrayDefinition = New ArrayDefinitionTokenCollection(tc, curTok.LogicalLineIndex - tc(0).LogicalLineIndex, closePos)

                End If

            End If


            If inPos > startPos Then
                CollectionExpression = New TokenCollection(tc, inPos + 1, endPos)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tracks paren depth from startPos and returns the index of the right paren that brings the
    ''' depth back to zero. If no such paren appears by endPos, the For loop leaves i at endPos + 1.
    ''' On an exception it returns whatever index was reached.
    ''' </summary>
    Private Function IndexOfClosingParen(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer) As Integer
        Dim i As Integer
        Try
            Dim parenCount As Integer = 0
            For i = startPos To endPos
                Dim tk As Token = tc(i)

                If tk.IsLeftParenToken Then
                    parenCount = parenCount + 1
                End If

                ' try to find a right paren for every left paren
                If tk.IsRightParenToken Then
                    parenCount = parenCount - 1
                    If parenCount = 0 Then
                        Exit For
                    End If
                End If

            Next i
            Return i
        Catch ex As Exception
            HandleException(ex)
            Return i
        End Try
    End Function

    ''' <summary>
    ''' Output order is type text, generic values, array definition, a space, the name, then " in "
    ''' and the collection expression. For example, type text T, name n and source s give "T n in
    ''' s".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim sb As New System.Text.StringBuilder
        Try

            If [Type] IsNot Nothing Then
                ' Square brackets are stripped from the type text; sb.Replace removes "]" from
                ' everything appended so far, which at this point is only the type.
                sb.Append(Replace([Type].ToTargetLanguage, "[", ""))
                sb.Replace("]", "")
            End If

            If GenericTypeValues IsNot Nothing Then
                sb.Append(GenericTypeValues.ToTargetLanguage)
            End If

            If ArrayDefinition IsNot Nothing Then
                sb.Append(ArrayDefinition.ToTargetLanguage)
            End If

            ' The separating space is added only when a type prefix exists, so an untyped range
            ' variable renders as just "n in s".
            If sb.Length > 0 Then
                sb.Append(" ")
            End If

            Dim strName As String
            ' A name equal to "Now" in any letter case is emitted exactly as written instead of
            ' going through Name.ToTargetLanguage.
            If Name.Value.ToUpper = "NOW" Then
                strName = Name.Value
            Else
                strName = Name.ToTargetLanguage
            End If

            ' For VS2010-or-greater projects, line breaks are reproduced where the source used
            ' implicit line continuation: before the name, and after it when the following In
            ' token began a continued line.
            If CurrentProject IsNot Nothing Then
                If CurrentProject.IsVS2010OrGreater Then
                    If Name.FirstTokenAfterImplicitLineContinuation Then
                        sb.Append(vbCrLf)
                    End If
                End If
            End If

            sb.Append(strName)

            If CurrentProject IsNot Nothing Then
                If CurrentProject.IsVS2010OrGreater Then
                    If Name.NextLogicalToken IsNot Nothing Then
                        If Name.NextLogicalToken.IsInToken AndAlso Name.NextLogicalToken.FirstTokenAfterImplicitLineContinuation Then
                            sb.Append(vbCrLf)
                        End If
                    End If
                End If
            End If

            If CollectionExpression IsNot Nothing Then
                sb.Append(" in ")
                sb.Append(CollectionExpression.ToTargetLanguage)
            End If
            Return sb.ToString
        Catch ex As Exception
            HandleException(ex)
            Return sb.ToString
        End Try
    End Function

End Class
