' Represents a VB date literal written between # signs and turns it into a C# DateTime
' construction. ToTargetLanguage removes the # signs, parses the text with the invariant culture
' and picks the shortest constructor that keeps the time part. Text that cannot be parsed is
' emitted as a DateTime.Parse call instead. ToVB puts the # signs back around the value, and
' Definition always gives System.DateTime.
Imports System.Text.RegularExpressions

Public NotInheritable Class DateToken
    Inherits LiteralToken

#Region "Public Properties"
    Public Overrides Function IsDateToken() As Boolean
        Return True
    End Function
#End Region
#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
#End Region
#Region "Public Methods"
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub

    ''' <summary>
    ''' Only the first and last characters are checked, so a lone "#" passes because Left and Right
    ''' both see it, while an empty string fails.
    ''' </summary>
    Public Overloads ReadOnly Property Match(ByVal token As String) As Boolean
        'token must be surrounded by #
        Get
            If Left(token, 1) = "#" AndAlso Right(token, 1) = "#" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = Replace(Value, "#", "")
        Try
            ' The invariant culture makes the order of month and day fixed instead of depending on
            ' the settings of the machine running the conversion.
            Dim dt As Date = Date.Parse(s, System.Globalization.CultureInfo.InvariantCulture)
            ' A value with a zero time gives a three-argument constructor; otherwise a time such
            ' as 14:30:05 gives six arguments, and a seventh is added only when milliseconds are
            ' not zero.
            If dt.Hour = 0 AndAlso dt.Minute = 0 AndAlso dt.Second = 0 AndAlso dt.Millisecond = 0 Then
                s = "new DateTime(" & dt.Year & ", " & dt.Month & ", " & dt.Day & ")"
            Else
                If dt.Millisecond <> 0 Then
                    s = "new DateTime(" & dt.Year & ", " & dt.Month & ", " & dt.Day & ", " & dt.Hour & ", " & dt.Minute & ", " & dt.Second & ", " & dt.Millisecond & ")"
                Else
                    s = "new DateTime(" & dt.Year & ", " & dt.Month & ", " & dt.Day & ", " & dt.Hour & ", " & dt.Minute & ", " & dt.Second & ")"
                End If
            End If
        Catch ex As Exception
            ' Text that Date.Parse cannot read is left for DateTime.Parse to handle when the
            ' converted program runs.
            s = "DateTime.Parse(""" + s + """)"
        End Try
        ConvertToCollectionInitializerFieldType(s)
        Return s
    End Function

    ''' <summary>
    ''' The type does not depend on the literal's text.
    ''' </summary>
    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(System.DateTime))
    End Function

    Public Overrides ReadOnly Property ToVB() As String
        Get
            Return "#" & Value & "#"
        End Get
    End Property
#End Region
End Class
