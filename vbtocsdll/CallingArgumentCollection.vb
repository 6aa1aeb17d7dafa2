''' <summary>
''' A collection of arguments that are passed into a routine or method call, essentially a collection of values
''' separated by commas in any order. These values include Named, Positional or OmittedArguments
''' </summary>
''' <remarks></remarks>
Public Class CallingArgumentCollection
      Inherits VBConverterObjectCollection

#Region "Fields"
    Private _positionalArguments As PositionalArgumentCollection
    Private _namedArguments As NamedArgumentCollection
#End Region

#Region "Methods"

    ''' <summary>
    ''' True when any argument is a NamedArgument. When none is, including an empty collection, the
    ''' loop ends and the function returns its default, False.
    ''' </summary>
    Public Function HasNamedArguments() As Boolean
        Dim ca As CallingArgument
        For Each ca In Contents
            If TypeOf ca Is NamedArgument Then Return True
        Next
    End Function

#End Region

End Class
