' Identifier definition for a class: superclass, own converter object, member-name Hashtable, and
' per-method argument collections.
Imports System.Collections

Public Interface IClassDefinition
    Inherits IIdentifierDefinition

    ReadOnly Property Superclass() As IClassDefinition
    ReadOnly Property Self() As VBConverterObject
    ReadOnly Property MemberNames() As Hashtable

    Function ArgumentDefinitionCollections(ByVal method As String) As ArrayList

End Interface
