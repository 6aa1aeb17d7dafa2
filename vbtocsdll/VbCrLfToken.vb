' A token for the VbCrLf constant whose target-language text depends on the application's
' line-break setting: either an escaped carriage-return and line-feed string literal or
' System.Environment.NewLine.
Option Explicit On
Option Strict On

Public NotInheritable Class VbCrLfToken
    Inherits VbConstantToken

    Public Overrides Function IsVbCrLfToken() As Boolean
        Return True
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "VbCrLf"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Select Case ApplicationSettings.VBCrLfConversion
            Case VBCrLfConversionType.Backslash_rn
                Return """\r\n"""
            Case VBCrLfConversionType.System_Environment_NewLine
                Return "System.Environment.NewLine"
            ' Any other setting value falls back to the same quoted "\r\n" literal as
            ' Backslash_rn.
            Case Else
                Return """\r\n"""
        End Select
    End Function
End Class
