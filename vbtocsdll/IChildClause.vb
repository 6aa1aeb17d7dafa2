''' <summary>
''' Marks a LINQ clause that belongs to the clause before it (Into after Group By, On after Join),
''' so a query is not split in front of it.
''' </summary>
Public Interface IChildClause
End Interface
