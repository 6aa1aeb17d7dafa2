' Splits a token range holding a call's argument list into one CallingArgumentTokenCollection per
' argument, kept in the inherited Contents in source order, and answers questions about those
' arguments. The constructor walks the tokens once, tracking parenthesis and array nesting so that
' only top-level commas end an argument, and numbers each argument from 1. Each argument is also
' handed the identifier reference found just before the opening parenthesis. The query methods
' only read Contents, so they depend on the constructor having filled it.
Option Strict Off
Option Explicit On

Public NotInheritable Class ArgumentCollection
    Inherits VBConverterObjectCollection

    ''' <summary>
    ''' Set only by the comma-splitting branch of the constructor; when it stays Nothing,
    ''' IsConstructorArguments returns False.
    ''' </summary>
    Private m_IdentifierReferenceToken As IdentifierReferenceToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' endIndex is inclusive, and tc(startIndex) must exist because its previous logical token is
    ''' read before any check. If startIndex is past endIndex, no argument is added.
    ''' </summary>
    Public Sub New(tc As TokenCollection, startIndex As Integer, endIndex As Integer)
        Me.New()

        'find all commas in the given token collection.  Each comma terminates
        'an argument, or each entire span of tokens between commas is an
        'argument

        Dim argBeginningIndex As New Integer
        argBeginningIndex = startIndex

        Dim argCount As Integer

        Dim currentToken As Token

        Dim parenCount As Integer
        Dim arrayStartCount As Integer

        Dim parentIdentifierReferenceToken As IdentifierReferenceToken

        Dim argIndex As Integer


        ' The parent is taken only when the token before startIndex is a left parenthesis preceded
        ' by an identifier reference, so for "Foo(a, b)" with startIndex on a, the parent is Foo.
        parentIdentifierReferenceToken = Nothing

        Dim parentPrevLogicalToken As Token

        parentPrevLogicalToken = tc(startIndex).PrevLogicalToken()

        If parentPrevLogicalToken IsNot Nothing Then
            If parentPrevLogicalToken.IsLeftParenToken Then
                parentPrevLogicalToken = parentPrevLogicalToken.PrevLogicalToken()
                If parentPrevLogicalToken IsNot Nothing Then
                    If parentPrevLogicalToken.IsIdentifierReferenceToken Then
                        parentIdentifierReferenceToken = parentPrevLogicalToken
                    End If
                End If
            End If
        End If

        currentToken = tc.Token(startIndex)

        ' In a VS2008-or-later project, a range that starts with From becomes a single argument
        ' numbered 1, and commas inside it are not treated as separators.
        If ModMain.CurrentProject IsNot Nothing AndAlso
            ModMain.CurrentProject.IsVS2008OrGreater AndAlso
            currentToken.IsFromToken Then

            Contents.Add(New CallingArgumentTokenCollection(tc, startIndex, endIndex, parentIdentifierReferenceToken, 1))

        Else
            ' Steps back two logical tokens from startIndex, which for "Foo(a" lands on Foo.
            ' Unlike the parent search above, this does not check that the middle token is a
            ' parenthesis.
            If currentToken IsNot Nothing Then
                currentToken = currentToken.PrevLogicalToken()
                If currentToken IsNot Nothing Then
                    currentToken = currentToken.PrevLogicalToken()
                    If currentToken IsNot Nothing AndAlso currentToken.IsIdentifierReferenceToken Then
                        Me.IdentifierReferenceToken =
                            CType(currentToken, IdentifierReferenceToken)
                    End If
                End If
            End If

            ' Commas split arguments only at nesting depth zero, so "a, f(b, c), d" yields three
            ' arguments, because the commas inside f(...) are seen while parenCount is 1.
            For argIndex = startIndex To endIndex
                currentToken = tc.Token(argIndex)
                If currentToken.IsLeftParenToken Then
                    parenCount += 1

                ElseIf currentToken.IsRightParenToken Then
                    parenCount -= 1

                ElseIf currentToken.IsArrayStartToken Then
                    arrayStartCount += 1

                ElseIf currentToken.IsArrayEndToken Then
                    arrayStartCount -= 1

                ElseIf currentToken.IsCommaToken Then
                    If parenCount = 0 AndAlso
                        arrayStartCount = 0 Then

                        'if the argument is made of a single colon-equals token, increment argBeginningIndex by 2 to skip the
                        'colon-equals and the argument name before it
                        If (argBeginningIndex + 2 >= (argIndex - 1)) AndAlso tc.Token(argBeginningIndex + 1).IsColonEqualsToken Then
                            argBeginningIndex = argBeginningIndex + 2
                        End If

                        ' The position is counted before the argument is added, so the first
                        ' argument gets 1.
                        argCount += 1

                        ' Skips at most one comment token at the start of an argument.
                        If tc(argBeginningIndex).IsCommentToken Then
                            argBeginningIndex += 1
                        End If

                        ' An empty slot such as "a,,b" still produces an entry, one whose end
                        ' index lies before its start.
                        Contents.Add(New CallingArgumentTokenCollection(tc,
                                                                       argBeginningIndex, argIndex - 1,
                                                                       parentIdentifierReferenceToken,
                                                                       argCount))

                        ' The next argument begins just after this comma.
                        argBeginningIndex = argIndex + 1

                    End If
                End If
            Next

            'if the argument is made of a single colon-equals token, increment argBeginningIndex by 2 to skip the
            'colon-equals and the argument name before it
            If argBeginningIndex <= endIndex Then
                If (argBeginningIndex + 2 >= endIndex) AndAlso tc.Token(argBeginningIndex + 1).IsColonEqualsToken Then
                    argBeginningIndex = argBeginningIndex + 2
                End If

                argCount += 1

                If tc(argBeginningIndex).IsCommentToken Then
                    argBeginningIndex += 1
                End If

                Contents.Add(New CallingArgumentTokenCollection(tc, argBeginningIndex,
                                                               endIndex,
                                                    parentIdentifierReferenceToken,
                                                    argCount))

            End If

        End If

    End Sub

    Public Property IdentifierReferenceToken() As IdentifierReferenceToken
        Get
            Return m_IdentifierReferenceToken
        End Get
        Set(Value As IdentifierReferenceToken)
            m_IdentifierReferenceToken = Value
        End Set
    End Property

    ''' <summary>
    ''' VB string comparison treats a Nothing ArgumentName as "", so such arguments count as
    ''' unnamed.
    ''' </summary>
    Public Function HasNamedArguments() As Boolean
        Dim argTokens As CallingArgumentTokenCollection
        For Each argTokens In Contents
            If argTokens.ArgumentName <> "" Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Function HasArgumentNamed(argumentName As String) As Boolean
        If ArgumentNamed(argumentName) Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Matching ignores case through ToUpper, and the first match wins. Any exception, for example
    ''' from a Nothing argumentName, returns Nothing instead of propagating.
    ''' </summary>
    Public Function ArgumentNamed(argumentName As String) As CallingArgumentTokenCollection
        Dim argTokens As CallingArgumentTokenCollection
        Try
            For Each argTokens In Contents
                If argTokens IsNot Nothing AndAlso argTokens.ArgumentName IsNot Nothing AndAlso
                    argTokens.ArgumentName.ToUpper = argumentName.ToUpper Then
                    Return argTokens
                End If
            Next

            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Joins each argument's target type with single spaces in argument order. If an exception
    ''' occurs, the text built so far is returned untrimmed.
    ''' </summary>
    Public Function TypeString() As String
        Dim returnString As String = ""
        Dim argTokens As CallingArgumentTokenCollection
        Try
            For Each argTokens In Contents
                If argTokens IsNot Nothing Then
                    returnString &= argTokens.TypeToTargetType(False) & " "
                End If
            Next

            Return returnString.Trim()
        Catch ex As Exception
            Return returnString
        End Try
    End Function

    ''' <summary>
    ''' Every element in Contents must be non-Nothing, because AddOne is called without a check.
    ''' </summary>
    Public Sub AddOneToAllArguments()
        Dim argTokens As CallingArgumentTokenCollection
        For Each argTokens In Contents
            argTokens.AddOne()
        Next
    End Sub

    ''' <summary>
    ''' The array has one entry per argument, in the same order. With no arguments, upperBound is -1
    ''' and VB creates an empty array.
    ''' </summary>
    Public Function TypeArray() As Type()
        Dim index As Integer

        Dim upperBound As Integer
        upperBound = ContentsCount() - 1

        Dim returnArray(upperBound) As Type

        For index = 0 To upperBound
            returnArray(index) = CType(Contents(index), CallingArgumentTokenCollection).SystemType
        Next

        Return returnArray

    End Function

    ''' <summary>
    ''' True only when the token before the identifier is New, as in "New Foo(a)".
    ''' </summary>
    Public Function IsConstructorArguments() As Boolean
        If IdentifierReferenceToken Is Nothing Then
            Return False
        End If

        Dim prevLogicalToken As Token

        prevLogicalToken = IdentifierReferenceToken.PrevLogicalToken()

        If prevLogicalToken Is Nothing Then
            Return False
        Else
            Return prevLogicalToken.IsNewToken()
        End If
    End Function

    ''' <summary>
    ''' Exceptions, such as an argument with no first logical token, are passed to HandleException
    ''' and give False.
    ''' </summary>
    Public Function IsAddressOfArgument() As Boolean
        'if the argument list is a single argument that
        'is preceded by the AddressOf token
        Try

            If ContentsCount() = 1 AndAlso
                CType(Contents(0), CallingArgumentTokenCollection).FirstLogicalToken.IsAddressOfToken Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

            HandleException(ex)
            Return False

        End Try

    End Function

End Class
