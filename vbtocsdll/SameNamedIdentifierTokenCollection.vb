''' <summary>
''' Holds definitions that share one name and resolves a term against them through the default
''' ResolveTerm property, which sets the term's Definition and ResolutionType and returns True when
''' it settles on one. Resolution runs as a cascade. First comes the nearest earlier variable when
''' every definition is a variable. Next, the last term of an identifier reference gets
''' argument-based scoring through SameNamedMethods. Then comes the longest dotted-name prefix match
''' among definitions that accept no arguments, and finally a last pass over the contents.
''' NbrMatchingTerms and AllDefinitionsVariables serve the third and first stages.
''' </summary>
Public NotInheritable Class SameNamedIdentifierTokenCollection
    Inherits TokenCollection

    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Default Public Overloads ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
        Get
            ' With no contents, no term or no logical line there is nothing to compare; the line
            ' is needed for the line-number, file and Case-block checks below.
            If ContentsCount() = 0 OrElse term Is Nothing OrElse term.LogicalLine Is Nothing Then Return False

            Dim definition As IIdentifierDefinition = Nothing

            If AllDefinitionsVariables() Then
                ' They're all variables, so find the most recent one
                Dim resolutionLineNbr As Integer = term.LogicalLine.LineNumber
                Dim possibleVar As VariableNameToken = Nothing
                For Each v As VariableNameToken In Contents
                    If v.File.Id = term.LogicalLine.File.Id AndAlso _
                      v.LogicalLine.LineNumber <= resolutionLineNbr AndAlso _
                      term.CanAssignDefinition(v) AndAlso _
                      Not term.LogicalLine.IsInDifferentCaseBlockThan(v.LogicalLine) Then
                        If possibleVar Is Nothing Then
                            possibleVar = v
                        ElseIf possibleVar IsNot Nothing AndAlso _
                          possibleVar.LogicalLine.LineNumber <= v.LogicalLine.LineNumber Then
                            possibleVar = v
                        End If
                    End If
                Next
                If possibleVar IsNot Nothing Then
                    ' Found one, so use it
                    term.Definition = possibleVar
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    ModMain.CheckEnumQualifiedThroughReference(possibleVar, term)
                    Return True
                End If
            End If

            If term.IsLastTerm AndAlso term.Token.IsIdentifierReferenceToken Then
                If term.Token.IsIdentifierReferenceToken Then
                    If term.Token.PrevLogicalToken IsNot Nothing AndAlso term.Token.PrevLogicalToken.IsAddressOfToken Then
                        ' Certainly the only member if this is being pointed to by &.
                        definition = Contents(0)
                    Else
                        ' Otherwise, find the best match.
                        Dim sameMethods As New SameNamedMethods()
                        sameMethods.Add(Me)
                        ' BestMatchForArguments scores the candidates against the reference's
                        ' calling arguments; Nothing comes back when no candidate scores above
                        ' zero.
                        definition = sameMethods.BestMatchForArguments(DirectCast(term.Token, IdentifierReferenceToken).CallingArguments, term)
                        ' Must check for the case where the IdentifierReferenceToken is an implicitly defined RaiseEvent Custom Event. Check for it.
                        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso definition Is Nothing AndAlso term.LogicalLine.IsRaiseEventLine AndAlso _
                          sameMethods.ContentsCount = 1 AndAlso sameMethods(0).IsTokenDefinition Then
                            ' Only a single remaining candidate that is a token is considered, and
                            ' it is accepted only when it is a custom event name or an event name.
                            Dim tok As Token = DirectCast(sameMethods(0), Token)
                            If tok.IsCustomEventNameToken Then      ' Means the definition is inside a RaiseEvent line.
                                definition = sameMethods(0)         ' Accept this as the definition.
                            ElseIf tok.IsEventNameToken Then
                                definition = sameMethods(0)         ' Accept this as the definition.
                            End If
                        End If
                        ' With no definition here the term stays unresolved, and the dotted-name
                        ' stages below are not tried.
                        If IsNothing(definition) Then Return False
                    End If
                End If
                ' A variable chosen by scoring is still rejected when it lies in a different Case
                ' block than the term, so a name declared in another case is not used.
                If definition.IsVariableNameToken Then
                    Dim vnt As VariableNameToken = DirectCast(definition, VariableNameToken)
                    If term.LogicalLine.IsInDifferentCaseBlockThan(vnt.LogicalLine) Then Return False
                End If
                ' Terms whose text ends in "EventHandler" take the definition without the
                ' CanAssignDefinition check.
                If term.Term Like "*EventHandler" Then
                    term.Definition = definition
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    Return True
                End If
                ' If the term is a type name token, the definition cannot be a routine, variable or argument name token.
                If term.Token.IsTypeNameToken Then
                    If Not(definition.IsRoutineNameToken OrElse definition.IsVariableNameToken OrElse definition.IsArgumentNameToken) AndAlso term.CanAssignDefinition(definition) Then
                        term.Definition = definition
                        term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                        Return True
                    End If
                ElseIf term.CanAssignDefinition(definition) Then
                    term.Definition = definition
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    Return True
                End If
            End If

            ' Dotted-name stage: split the term's full name and each candidate's full name on
            ' dots, and keep the candidate that shares the longest leading run of segments. Only
            ' candidates whose argument lists accept zero arguments and that the term can take are
            ' scored. maxTerms starts at -1, so even a candidate with zero matching segments is
            ' kept, and the strict > keeps the earliest of equal scores.
            Dim sa() As String = term.Token.FullName.Split("."c)
            Dim maxTerms As Integer = -1
            Dim bestOne As IIdentifierDefinition = Nothing
            For Each definition IN Contents
                If definition.Arguments IsNot Nothing AndAlso definition.Arguments.CompatibleWithCount(0) AndAlso term.CanAssignDefinition(definition) Then
                    Dim tempMaxTerms As Integer = NbrMatchingTerms(sa, definition.FullName.Split("."c))
                    If tempMaxTerms > maxTerms Then
                        maxTerms = tempMaxTerms
                        bestOne = definition
                    End If
                End If
            Next
            If bestOne IsNot Nothing Then
                term.Definition = bestOne
                If bestOne.IsTokenDefinition AndAlso DirectCast(bestOne, Token).IsNamespaceNameToken Then term.IsNamespace = True
                term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                term.Definition = bestOne
                Return True
            End If

            ' We can't find one, so let's see about just assigning it.
            For Each d As IIdentifierDefinition In Contents
                ' An interface reference takes the first interface name definition found, with no
                ' argument or CanAssignDefinition check.
                If term.Token.IsInterfaceReferenceToken AndAlso d.IsTokenDefinition AndAlso DirectCast(d, Token).IsInterfaceNameToken Then
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    term.Definition = d
                    Return True
                End If
                If d.Arguments IsNot Nothing AndAlso d.Arguments.CompatibleWithCount(0) AndAlso term.CanAssignDefinition(d) Then
                    term.Definition = d
                    If bestOne.IsTokenDefinition AndAlso DirectCast(bestOne, Token).IsNamespaceNameToken Then term.IsNamespace = True
                    term.ResolutionType = ModResolutionTypes.ResolutionType.CONTAINING_IDENTIFIER
                    Return True
                End If
            Next

            Return False
        End Get
    End Property
    
    ''' <summary>
    ''' Counts the leading segments that are equal ignoring case, stopping at the first difference
    ''' and never reading past the shorter array. Example: A.b.C against a.B.D gives 2; X.Y against
    ''' Z gives 0.
    ''' </summary>
    Private Function NbrMatchingTerms(ByVal a() As String, ByVal b() As String) As Integer

        Dim nbr As Integer = 0
        For i As Integer = 0 To Math.Min(a.Length - 1, b.Length - 1)
            If a(i).ToUpper = b(i).ToUpper Then
                nbr += 1
            Else
                Return nbr
            End If
        Next
        Return nbr

    End Function

    ''' <summary>
    ''' True when every content is a variable name token, and also for an empty collection;
    ''' ResolveTerm rules out the empty case before calling it.
    ''' </summary>
    Private Function AllDefinitionsVariables() As Boolean

        For Each d As Token In Contents
            If Not d.IsVariableNameToken Then Return False
        Next
        Return True

    End Function

End Class
