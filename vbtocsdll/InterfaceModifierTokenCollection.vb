''' <summary>
''' Modifiers of an interface declaration. InterfaceLine.CreateModifierCollection builds one from an
''' inclusive token range.
''' </summary>
Public NotInheritable Class InterfaceModifierTokenCollection
    Inherits ModifierTokenCollection
#Region "Constructor"
    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructs a InterfaceModifierTokenCollection and adds the contents of a subset of TokenCollection
    ''' </summary>
    ''' <param name="tokenCollection">The TokenCollection to take a subset of.</param>
    ''' <param name="startIndex">The index to start adding tokens at, inclusive.</param>
    ''' <param name="endIndex">The index to stop adding tokens at, inclusive.</param>
    ''' <remarks></remarks>
    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region

End Class
