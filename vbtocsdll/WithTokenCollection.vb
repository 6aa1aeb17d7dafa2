''' <summary>
''' Token range holding a With expression. Its main job is to work out the expression's VB type.
''' VBType looks through parentheses, calls, Me, type conversions and resolved identifier
''' definitions, and falls back to Object. ConstructVariableDefinition reuses the definition of a
''' single variable reference. Otherwise it builds a VariableDefinition by parsing a generated Dim
''' line with that type. The VariableDefinition property builds it lazily once and caches it.
''' </summary>
Public NotInheritable Class WithTokenCollection
    Inherits StatementTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Private _VariableDefinition As VariableDefinition
    Public Property VariableDefinition As VariableDefinition
        Get
            ' Built on first read and cached. Setting Nothing makes the next read rebuild it.
            If _VariableDefinition Is Nothing Then
                _VariableDefinition = ConstructVariableDefinition()
            End If
            Return _VariableDefinition
        End Get
        Set(ByVal value As VariableDefinition)
            _VariableDefinition = value
        End Set
    End Property


    ''' <summary>
    ''' Joins token values with no spaces and puts string tokens back in double quotes. For example,
    ''' tokens dict, (, "key", ) give dict("key").
    ''' </summary>
    Public Function AsPrefix() As String
        Dim result As String = ""
        For Each t As Token In Contents
            If t.IsStringToken Then
                result &= Chr(34) & t.Value & Chr(34)
            Else
                result &= t.Value
            End If
        Next
        Return result
    End Function

    Public Function VBType() As String
        ' Identifiers are resolved first, so their Definition values are available to the checks
        ' below.
        For Each t As Token In Contents
            If t.IsIdentifierReferenceToken Then
                CType(t, IdentifierReferenceToken).ResolveIdentifier(True)
            End If
        Next

        ' An expression fully wrapped in one pair of parentheses is typed by its inner tokens. For
        ' example, (a.b) is typed as a.b.
        If FirstLogicalToken.IsLeftParenToken AndAlso _
        CType(FirstLogicalToken, LeftParenToken).MatchingRightParenToken Is LastLogicalToken Then
            Dim wtc As New WithTokenCollection(FirstToken.LogicalLine.Tokens, _
                    SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex - 1)
            Return wtc.VBType()
        End If

        Dim t2 As Token
        t2 = LastLogicalToken()

        If t2.IsIdentifierReferenceToken() Then
            Dim irt As IdentifierReferenceToken = CType(t2, IdentifierReferenceToken)
            Return VBTypeFromIdentifierReferenceToken(irt)
        End If

        ' For a call such as GetRow(1), the type comes from the identifier just before the
        ' matching left parenthesis.
        If t2.IsRightParenToken() Then
            t2 = CType(t2, RightParenToken).MatchingLeftParenToken().PrevLogicalToken()
            If t2.IsIdentifierReferenceToken() Then
                Dim irt As IdentifierReferenceToken = CType(t2, IdentifierReferenceToken)
                Return VBTypeFromIdentifierReferenceToken(irt)
            End If
        End If


        ' A lone Me takes the name of the containing type. It falls back to Object if that lookup
        ' throws.
        If ContentsCount() = 1 AndAlso Contents(0).IsMeToken Then
            Try
                Return Me.Token(0).LogicalLine.ContainingTypeLine.Name.Value
            Catch ex As Exception
                Return "Object"
            End Try
        End If

        ' A type conversion such as CType yields the type named inside it when
        ' TypeConversionStatement matches.
        If FirstToken.IsTypeConversionToken Then
            Dim tc As New TypeConversionStatement
            If tc.Match(Me, 0) Then
                Return tc.TypeNameTokens.ToTargetLanguage
            End If
        End If

        Return "Object"

    End Function

    Private Function VBTypeFromIdentifierReferenceToken(ByVal irt As IdentifierReferenceToken) As String
        Try
            ' An unresolved identifier right after New is itself the type name, so New Foo gives
            ' Foo. Otherwise, or if the check throws, the type is guessed.
            If irt.Definition Is Nothing Then
                Try
                    If irt.PrevLogicalToken.IsNewToken Then
                        Return irt.Value
                    End If
                Catch ex As Exception
                End Try
                Return GuessType(irt)
            End If
            Dim type As IIdentifierDefinition
            type = irt.Definition.Type

            If type IsNot Nothing Then
                ' When the type has a default property, the reference is not a method (or is a
                ' variable name), has arguments, and is not an explicit .Item call, the default
                ' property's type is returned. For example, list(0) gives the element type.
                If (type.DefaultPropertyType() IsNot Nothing) AndAlso _
                    (Not irt.Definition.IsMethod OrElse _
                    irt.Definition.IsVariableNameToken) AndAlso _
                    (Not irt.Value.ToUpper Like "*.ITEM" AndAlso _
                    Not (irt.CallingArguments Is Nothing) AndAlso _
                    irt.CallingArguments.ContentsCount > 0) Then

                    Return ConvertTargetLanguageTypeToVB(type.DefaultPropertyType.ToTargetLanguage)
                End If
                Return ConvertTargetLanguageTypeToVB(type.ToTargetLanguage)
            Else
                ' With no Type on the definition, the definition is read as a variable or constant
                ' name token and its own definition's type is used. If that cast or lookup fails,
                ' the type is guessed.
                Try
                    Return ConvertTargetLanguageTypeToVB(CType(irt.Definition, VariableConstantNameToken).Definition.Type.ToTargetLanguage)
                Catch
                    Return GuessType(irt)
                End Try
            End If
        Catch ex As Exception
            Dim s As String = GuessType(irt)
            Return s
        End Try
    End Function

    Public Function ConstructVariableDefinition() As VariableDefinition
        ' Fast path: a single identifier that names a variable reuses that variable's existing
        ' definition.
        If ContentsCount() = 1 Then
            Try
                Dim t As Token = Contents(0)
                If t.IsIdentifierReferenceToken Then
                    Dim definition As IIdentifierDefinition = CType(t, IdentifierReferenceToken).Definition
                    If definition IsNot Nothing AndAlso _
                        definition.IsVariableNameToken Then
                        Return CType(definition, VariableNameToken).Definition
                    End If
                End If
            Catch ex As Exception
                HandleException(ex)
            End Try
        End If
        ' Otherwise a one-line Dim with the computed VB type is parsed in a new VBFile on the same
        ' project. Its identifiers are resolved, and the first declared definition is returned.
        Dim code As String = "dim v57698345678 as " + VBType()

        Dim vbf As New VBFile
        vbf.Project = FirstLogicalToken.Project
        Dim l As New PhysicalLine(code, 1, vbf, New ArrayList, True)
        l.Parse(False)
        Dim vdl As VariableDeclarationLine = CType(vbf.LogicalLines(0), VariableDeclarationLine)
        For Each irt As IdentifierReferenceToken In CType(vdl.IdentifierReferenceTokens(), TokenCollection).Contents
            irt.ResolveIdentifier(True)
        Next
        Return CType(CType(vdl, VariableDeclarationLine).Definitions(0), VariableDefinition)
    End Function

    ''' <summary>
    ''' Only ds.Tables(x)-style access with one argument is recognized, as DataTable. Everything
    ''' else, including errors, gives Object.
    ''' </summary>
    Private Function GuessType(ByVal irt As IdentifierReferenceToken) As String
        Try
            If irt.Value Like "*.Tables" AndAlso _
            irt.CallingArguments.ContentsCount() = 1 Then
                Return "System.Data.DataTable"
            End If
            Return "Object"
        Catch ex As Exception
            HandleException(ex)
            Return "Object"
        End Try
    End Function
End Class
