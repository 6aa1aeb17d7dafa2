''' <summary>
''' Represents an event reference in a Handles clause and turns it into one C# subscription
''' statement of the form target += handler;. Each constructor adds the new token to
''' HandlesClauseTokens. AddEventHandlerLine starts from ToTargetLanguage and adjusts the target for
''' implemented interface events, MyBase and MyClass prefixes, and a qualifier taken from the
''' assignment line. AddEventHandlerLineSpecialCase can then supply a whole statement. Otherwise the
''' handler comes from the definition's TargetLanguageEventHandler, or from
''' EventHandlerClassCreation when the reference is unresolved.
''' </summary>
Public NotInheritable Class HandlesClauseToken
    Inherits IdentifierReferenceToken
    Public Sub New()
        HandlesClauseTokens.Add(Me)
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
        HandlesClauseTokens.Add(Me)
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
        HandlesClauseTokens.Add(Me)
    End Sub
    ''' <summary>
    ''' Last term of the reference, so for terms Button1 and Click this gives Click while VarName
    ''' gives Button1.
    ''' </summary>
    Public Function EventName() As String
        Return LastTerm().Term
    End Function
    Public Function VarName() As String
        Return FirstTerm().Term
    End Function
    Public Function AddEventHandlerLine(a As AssignmentLine, Optional formInstantiation As Boolean = False, Optional simplifyEventHandler As Boolean = True) As String
        Dim leftSide As String = ""
        Try
            Dim t As TermCollection
            Try
                ' Terms of the assignment's first token feed the term-matching branch below; if
                ' that token is not an identifier reference, the cast fails and an empty
                ' collection leaves the qualifier empty.
                t = CType(a.FirstLogicalToken(), IdentifierReferenceToken).Terms
            Catch
                t = New TermCollection
            End Try

            Dim qualifier As String = ""
            leftSide = ToTargetLanguage()

            'special case to deal with interface implementation that will not work without the naming of the implemented interface
            If Definition IsNot Nothing Then
                If Definition.IsTokenDefinition Then
                    If CType(Definition, IdentifierToken).IsEventNameToken() Then
                        With CType(CType(Definition, IdentifierToken), EventNameToken).LogicalLine
                            If .IsEventLine Then
                                Dim el As EventLine = CType(.LogicalLine, EventLine)
                                If el.Implements IsNot Nothing Then
                                    If el.Implements.ContentsCount > 0 Then
                                        Dim implementedName As String = el.ImplementedName
                                        Dim d() As String = Split(leftSide, ".")
                                        If d(UBound(d)) <> implementedName Then
                                            d(UBound(d)) = implementedName
                                            leftSide = String.Join(".", d)
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    End If
                End If
            End If

            ' Mid from 8 and from 9 skip the seven characters of "MyBase." and the eight of
            ' "MyClass.", so "MyBase.Load" becomes the target base keyword followed by ".Load".
            leftSide = Replace(leftSide, "()", "")
            If leftSide Like "MyBase.*" Then
                leftSide = TargetMyBaseKeyword & "." & Mid(leftSide, 8)
            ElseIf leftSide Like "MyClass.*" Then
                leftSide = TargetMyClassKeyword & "." & Mid(leftSide, 9)
            ElseIf formInstantiation Then
                ' The qualifier is wrapped in a cast to the containing class only when the last
                ' segment of the declared type's full name differs from that class name, ignoring
                ' case.
                qualifier = a.LeftSideTokens.ToTargetLanguage
                If a.LeftSideTokens(0).IsIdentifierReferenceToken Then
                    Dim o As IdentifierReferenceToken = CType(a.LeftSideTokens(0), IdentifierReferenceToken)
                    If o.Definition IsNot Nothing Then
                        If o.Definition.Type IsNot Nothing Then

                            Dim dt As String = o.Definition.Type.FullName
                            If LogicalLine Is Nothing = False Then
                                If LogicalLine.ContainingClassLine Is Nothing = False Then
                                    Dim containingClassName As String = CType(LogicalLine.ContainingClassLine.Name, IdentifierToken).Value
                                    If containingClassName.ToUpper <> Split(dt, ".")(UBound(Split(dt, "."))).ToUpper Then
                                        qualifier = "(" & CastTo(qualifier, containingClassName) & ")"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' For each dotted segment of the target, the first term matching it at index k
                ' contributes the values of terms 0 to k-1; with terms frm and btn and target
                ' btn.Click, btn matches at k=1 and the qualifier becomes frm. The qualifier is
                ' not cleared between segments.
                Dim ml() As String = leftSide.Split(New Char() {"."c})
                For i As Integer = 0 To ml.Length - 1
                    Dim m As String = ml(i)
                    For k As Integer = 0 To t.ContentsCount - 1
                        If t(k).Term.ToUpper = m.ToUpper Then
                            For j As Integer = 0 To k - 1 Step 1
                                qualifier = qualifier & "." & t(j).Value(IIf(j = 0, True, False))
                            Next
                            If qualifier Like ".*" Then
                                qualifier = Mid(qualifier, 2)
                            End If
                            Exit For
                        End If
                    Next
                Next
            End If
            If qualifier <> "" Then
                ' Mid from 6 drops the five characters of "this." so the qualifier takes its
                ' place.
                If leftSide Like "this.*" Then
                    leftSide = Mid(leftSide, 6)
                End If
                leftSide = qualifier & "." & leftSide
            End If

            Dim specialText As String = AddEventHandlerLineSpecialCase(leftSide)
            If specialText <> "" Then
                Return specialText
            End If

            Dim result As String = leftSide & " += "
            Dim argList As New DelegateTokenCollection
            argList.Add(SubLine.Name)

            ' An unresolved reference gets its handler object from EventHandlerClassCreation,
            ' built from the event name and the Sub name prefixed with this.
            If Definition Is Nothing Then
                result &= EventHandlerClassCreation(EventName(), "this." & CType(LogicalLine, SubLine).Name.ToTargetLanguage)
            Else
                result = result & Definition.TargetLanguageEventHandler(argList, qualifier, simplifyEventHandler)
            End If

            result = result & ";"
            Return result
        Catch ex As Exception
            ' The failure is reported through HandleException, and a statement is still built from
            ' whatever target had been reached.
            HandleException(Project, ex)
            Return leftSide & " += " & EventHandlerClassCreation(EventName(), "this." & CType(LogicalLine, SubLine).Name.ToTargetLanguage) & ";"
        End Try
    End Function
    Public Function SubLine() As SubLine
        ' Nothing when the enclosing line is not a Sub line; AddEventHandlerLineSpecialCase checks
        ' for that.
        If LogicalLine.IsSubLine Then
            Return CType(LogicalLine, SubLine)
        Else
            Return Nothing
        End If
    End Function
    Private Function AddEventHandlerLineSpecialCase(leftSide As String) As String
        ' An empty string means no special case applies.
        If Definition Is Nothing OrElse leftSide.Trim = "" OrElse SubLine() Is Nothing Then
            Return ""
        End If

        ' First dotted segment of the target is the object, e.g. doc from doc.Close.
        Dim objectAsString As String = Split(leftSide, ".")(0)
        Dim fullName As String = Definition.FullName

        'special case for Word Document Close Event
        If fullName = "Microsoft.Office.Interop.Word._Document.Close" Then
            Dim interopName As String = "Microsoft.Office.Interop.Word"
            ' Casts the object to the interop DocumentClass and subscribes through
            ' DocumentEvents_Event_Close with a DocumentEvents_CloseEventHandler wrapping the
            ' enclosing Sub.
            Return String.Format("(({0}.DocumentClass) {1}).DocumentEvents_Event_Close += new {2}.DocumentEvents_CloseEventHandler({3});",
                                 interopName,
                                 objectAsString,
                                 interopName,
                                 SubLine().Name.ToTargetLanguage())

        End If
        Return ""
    End Function
End Class
