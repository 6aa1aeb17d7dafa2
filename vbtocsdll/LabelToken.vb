' Token holding a label name. It reports itself as a label token, and its constructors pass
' straight through to DefiningIdentifierToken.
Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms


Public NotInheritable Class LabelToken
    Inherits DefiningIdentifierToken
    Private m_label As LabelToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub
    Public Overrides Function IsLabelToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The last character, the label's colon, is dropped before the check, so "int:" is tested as
    ''' "int" and gets prefixed with TargetSpecialChar.
    ''' </summary>
    Protected Overrides Sub RenameIfTargetReservedWord()
        If IsCSharpReservedWord(Left(Value, Value.Length - 1)) Then
            Value = TargetSpecialChar & Value
        End If
    End Sub


End Class
