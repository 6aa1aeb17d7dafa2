' Turns an XML literal fragment into a C# string expression. ToTargetLanguage opens an
' XDocument.Parse or XElement.Parse call after =, Return or Select unless IsAlreadyInParse finds
' one open, emits the fragment as a string literal via ValueToTargetLanguage, and at a line end
' closes with ); or appends + to join the next XML line.
Option Strict On
Option Explicit On

Public Class XMLToken
    Inherits ValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub

    Public Overrides Function IsXMLToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As String = ""
        Try
            If PrevLogicalToken() IsNot Nothing AndAlso Not IsAlreadyInParse() Then
                If PrevLogicalToken.IsEqualsToken OrElse PrevLogicalToken.IsReturnToken OrElse PrevLogicalToken.IsSelectToken Then
                    ' A value starting with <? is parsed as a whole document; anything else as one
                    ' element.
                    If Value.Length > 2 AndAlso Left(Value, 2) = "<?" Then
                        sb = "System.Xml.Linq.XDocument.Parse("
                    Else
                        sb = "System.Xml.Linq.XElement.Parse("
                    End If
                End If
            End If
            sb &= ValueToTargetLanguage()
            ' Only a line's last token closes or joins: a missing or non-XML next significant line
            ' gets );, an XML line starting with <%= gets nothing here, and any other XML line
            ' gets +.
            If NextLogicalToken() Is Nothing Then
                If LogicalLine.NextSigificantLine Is Nothing Then
                    sb &= ");"
                    Return sb
                End If
                If Not LogicalLine.NextSigificantLine.IsXMLLine Then
                    sb &= ");"
                    Return sb
                End If
                If Not LogicalLine.NextSigificantLine.FirstLogicalToken.IsXMLHoleStartToken Then
                    sb &= " +"
                End If
            End If
            Return sb
        Catch ex As Exception
            HandleException(ex)
            Return sb
        End Try

    End Function

    ''' <summary>
    ''' Walks back counting ( as -1 and ) as +1; a full System.Xml.Linq Parse identifier seen at a
    ''' negative count has an unclosed ( after it, e.g. Parse ( &lt;a&gt; gives -1 and True,
    ''' Parse(s) &amp; &lt;b/&gt; gives 0.
    ''' </summary>
    Private Function IsAlreadyInParse() As Boolean
        Try
            Dim parenCount As Integer = 0
            Dim t As Token = PrevLogicalToken()
            Do Until t Is Nothing
                If t.IsLeftParenToken() Then
                    parenCount -= 1
                End If
                If t.IsRightParenToken Then
                    parenCount += 1
                End If
                If t.IsIdentifierReferenceToken Then
                    If t.Value = "System.Xml.Linq.XDocument.Parse" OrElse t.Value = "System.Xml.Linq.XElement.Parse" Then
                        If parenCount < 0 Then Return True
                    End If
                End If
                t = t.PrevLogicalToken()
            Loop
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Function ValueToTargetLanguage() As String
        ' Quotes are doubled first, e.g. <a b="1"/> becomes <a b=""1""/> before the StringToken
        ' renders it.
        Dim s As String = Replace(Value, """", """""")
        Dim st As New StringToken(s)
        Return st.ToTargetLanguage
    End Function
End Class
