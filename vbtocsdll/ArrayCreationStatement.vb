' Recognises a VB array creation of the form New Type(bounds) {items} in a token collection and
' writes it as a C# new Type[...] expression. Match records the type token, the bound arguments
' and the brace initializer, and sets EndingPos. ToTargetLanguage reads those three, so it needs a
' successful Match first.
Option Explicit On
Option Strict On
Public NotInheritable Class ArrayCreationStatement
    Inherits BuiltInStatement

    Private m_Dimensions As ArgumentCollection
    Private m_Initializer As TokenCollection
    Private m_TypeNameToken As Token

    Public Property TypeNameToken() As Token
        Get
            Return m_TypeNameToken
        End Get
        Set(ByVal Value As Token)
            m_TypeNameToken = Value
        End Set
    End Property
    Public Property Dimensions() As ArgumentCollection
        Get
            Return m_Dimensions
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_Dimensions = Value
        End Set
    End Property

    Public Property Initializer() As TokenCollection
        Get
            Return m_Initializer
        End Get
        Set(ByVal Value As TokenCollection)
            m_Initializer = Value
        End Set
    End Property

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            If Not tc.Token(startPos).isNewToken Then Return False
            If (tc.ContentsCount < (startPos + 5)) Then Return False
            TypeNameToken = tc.Token(startPos + 1)

            If Not tc.Token(startPos + 2).IsLeftParenToken Then Return False
            Dim lt As LeftParenToken = CType(tc.Token(startPos + 2), LeftParenToken)
            Dim rt As RightParenToken = lt.MatchingRightParenToken
            If rt Is Nothing Then Return False

            ' Turns the right paren's logical-line index into a position in tc, taking positions
            ' there to run in step with logical-line indexes; e.g. startPos 0, left paren at index
            ' 10 and right paren at 13 give rp = 5, so the bounds are tokens 3 to 4.
            Dim rp As Integer = rt.LogicalLineIndex - lt.LogicalLineIndex + startPos + 2
            If rt.NextLogicalToken Is Nothing Then Return False
            If Not rt.NextLogicalToken.IsArrayStartToken Then Return False
            Dim ate As ArrayEndToken = CType(rt.NextLogicalToken, ArrayStartToken).MatchingEndArrayToken
            If ate Is Nothing Then Return False
            Dimensions = New ArgumentCollection(tc, startPos + 3, rp - 1)
            Dim arrayEnd As Integer = ate.LogicalLineIndex - rt.LogicalLineIndex + rp
            Initializer = New TokenCollection(tc, rp + 1, arrayEnd)
            EndingPos = arrayEnd
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim ans As String = "new " & TypeNameToken.ToTargetLanguage & "["
        ' The initializer keeps its braces, so two tokens means {}; with no bounds that becomes
        ' new T[0].
        If Dimensions.ContentsCount = 0 Then
            If Initializer.ContentsCount = 2 Then
                ans &= "0]"
            Else
                ans &= "] " & Initializer.ToTargetLanguage
            End If
        Else
            ' VB bounds are upper bounds while C# takes lengths; e.g. New Integer(2) {} turns into
            ' new int[3].
            Dimensions.AddOneToAllArguments()
            ans &= Dimensions.ToTargetLanguage & "]"
            If Initializer.ContentsCount <> 2 Then
                ans &= " " & Initializer.ToTargetLanguage
            End If
        End If
        Return ans
    End Function
End Class
