Imports vbtocs

''' <summary>
''' Resolving names in a project conversion: a For Each over a variable declared before the loop.
''' </summary>
Public Class TermResolutionTests
    <Fact>
    Public Sub AForEachVariableDeclaredBeforeTheLoopKeepsItsTypeInTheLoop()
        ' The project conversion tests' folder, database and project writer.
        Using conversion As New ProjectConversionTests
            Dim p As New VBProjectFile(InsertOrFindProject(conversion.WriteProject("Roster.vb",
"Public Class Person
    Public Function Age() As Integer
        Return 1
    End Function
End Class
Public Class Roster
    Public Function Total(ByVal people As List(Of Person)) As Integer
        Dim p As Person
        Dim t As Integer
        For Each p In people
            t += p.Age
        Next
        Return t
    End Function
End Class
"), VisualStudioVersionEnum.Undetermined), True)
            Dim exceptions As Integer
            AddHandler p.ConversionEvent, Sub(t, o1, o2, msg) If t = ConversionEventType.Exception Then exceptions += 1
            p.PopulateKeywordCache()
            p.FindVBCodeProblems()
            p.DoConversion()
            Assert.Contains("t += p.Age();", File.ReadAllText(Path.Combine(p.TargetDirectory, "Roster.cs")))
            Assert.Equal(0, exceptions)
        End Using
    End Sub
End Class
