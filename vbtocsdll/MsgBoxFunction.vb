''' <summary>
''' Recognizes a one-argument MsgBox call and rewrites it as MessageBox.Show. Match stores the
''' tokens and start position in the shared AllTokens and StartPos fields. It then requires the name
''' MsgBox, a first token at index 0 of its logical line and exactly one argument, and parses the
''' expression and ending position; any exception means no match. ToTargetLanguage uses the fully
''' qualified System.Windows.Forms name for WPF projects on VS2008 or later, and passes the
''' translated argument through ConvertToTypeDontForce toward "string".
''' </summary>
Public Class MsgBoxFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPosition As Integer) As Boolean
        ' MsgBox ("Hello")

        Try 'Exception
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("MsgBox") Then Return False

            If FirstToken().LogicalLineIndex > 0 Then Return False

            If NbrCallingArguments() <> 1 Then Return False

            ' All other function call parameters are expressions.
            ParseExpression()

            ' The last thing is to update EndingPos()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim target As String = "MessageBox.Show"
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso
                Not CallingArgument(0) Is Nothing AndAlso Not CallingArgument(0).Token(0) Is Nothing AndAlso
                Not CallingArgument(0).Token(0).Project Is Nothing AndAlso CallingArgument(0).Token(0).Project.IsWPFProject() Then
            target = "System.Windows.Forms.MessageBox.Show"
        End If
        Dim returnString As String = CallingArgument(0).ToTargetLanguage()
        returnString = ConvertToTypeDontForce(returnString, "string", CallingArgument(0).TypeToTargetType(), Nothing, Nothing)
        Return target & "(" & returnString & ")"
    End Function

End Class
