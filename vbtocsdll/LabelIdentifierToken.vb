Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms


''' <summary>
''' Identifier token that names a label; IsLabelIdentifierToken returns True for it.
''' </summary>
Public NotInheritable Class LabelIdentifierToken
    Inherits DefiningIdentifierToken
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Every constructor passes its arguments unchanged to the base constructor, so this class
    ''' keeps no state of its own.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub
    ''' <summary>
    ''' Returning True here is the only behavior this class adds to the identifier token it inherits
    ''' from.
    ''' </summary>
    Public Overrides Function IsLabelIdentifierToken() As Boolean
        Return True
    End Function
End Class
