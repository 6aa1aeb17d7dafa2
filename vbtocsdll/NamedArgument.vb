''' <summary>
''' A value passed by name in a call, as in "name:=value".
''' </summary>
Public NotInheritable Class NamedArgument
    Inherits CallingArgument

    Public Name As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal name As String, ByVal value As CallingArgumentTokenCollection)
        MyBase.New(value)
        Me.Name = name
    End Sub

    ''' <summary>
    ''' C# writes a named argument as "name: value".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return Name & ": " & MyBase.ToTargetLanguage(qualifier)
    End Function

End Class
