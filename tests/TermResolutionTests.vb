Imports vbtocs

''' <summary>
''' Resolving names in a project conversion: a For Each over a variable declared before the loop, a
''' namespace of a reference whose types partly fail to load, names reached through nested namespaces,
''' a type that one file's or project's imports find after another missed it.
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

    <Fact>
    Public Sub AReferenceWhoseTypesPartlyFailToLoadStillGivesTheNamespacesOfTheOthers()
        Using conversion As New ProjectConversionTests
            Dim fileName As String = conversion.WriteProject("U.vb", "Public Class U" & vbCrLf & "    Public Function F() As Object" & vbCrLf &
                "        Return New zzzns.plain" & vbCrLf & "    End Function" & vbCrLf & "End Class" & vbCrLf)
            ' Lib's first type derives from one in Dep, and Dep is gone, so that type fails to load.
            Dim dep As String = Path.Combine(Path.GetDirectoryName(fileName), "Dep.dll"), libDll As String = Path.Combine(Path.GetDirectoryName(fileName), "Lib.dll")
            Dim cs As New Microsoft.CSharp.CSharpCodeProvider
            cs.CompileAssemblyFromSource(New CodeDom.Compiler.CompilerParameters With {.OutputAssembly = dep}, "namespace DepNs { public class Base {} }")
            cs.CompileAssemblyFromSource(New CodeDom.Compiler.CompilerParameters({dep}) With {.OutputAssembly = libDll}, "namespace AaaNs { public class Derived : DepNs.Base {} } namespace ZzzNs { public class Plain {} }")
            File.Delete(dep)
            File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("<Reference Include=""System"" />", "<Reference Include=""System"" /><Reference Include=""Lib""><HintPath>" & libDll & "</HintPath></Reference>"))
            Dim p As New VBProjectFile(InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined), True)
            ' An id no other test's assembly has, so the cache files are Lib's own.
            p.References.GetAssemblyNamed("Lib").Id = 999999
            For Each extension As String In {"key", "mod", "nam"}
                File.Delete(CacheFileName(999999, extension))
            Next
            p.PopulateKeywordCache()
            p.FindVBCodeProblems()
            p.DoConversion()
            Assert.Contains("return new ZzzNs.Plain();", File.ReadAllText(Path.Combine(p.TargetDirectory, "U.cs")))
        End Using
    End Sub

    ' Code in a project without a root namespace, so its Namespace blocks are the namespaces a name
    ' is looked up in.
    <Theory>
    <InlineData("Namespace System.Text
    Public Class Bag
        Public Function F() As Boolean
            Dim r As New regularexpressions.regex(""a"")
            Return r.ismatch(""a"")
        End Function
    End Class
End Namespace
", "RegularExpressions.Regex r = new RegularExpressions.Regex(""a"");")>
    <InlineData("Imports Tl = Outer.Inner
Namespace Outer
    Namespace Inner
        Public Module Tools
            Public Function Twice(ByVal i As Integer) As Integer
                Return 2 * i
            End Function
        End Module
    End Namespace
End Namespace
Public Class User
    Public Function F() As Integer
        Return Tl.twice(1)
    End Function
End Class
", "return Tl.Tools.Twice(1);")>
    Public Sub ANameReachedThroughANestedNamespaceResolves(code As String, expected As String)
        Using conversion As New ProjectConversionTests
            Dim fileName As String = conversion.WriteProject("N.vb", code)
            File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("<RootNamespace>App</RootNamespace>", "<RootNamespace></RootNamespace>"))
            Dim p As New VBProjectFile(InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined), True)
            p.PopulateKeywordCache()
            p.FindVBCodeProblems()
            p.DoConversion()
            Assert.Contains(expected, File.ReadAllText(Path.Combine(p.TargetDirectory, "N.cs")))
        End Using
    End Sub

    ' A.vb lacks the import of System.Text; B.vb has it, and so has the second project.
    <Fact>
    Public Sub AMissInOneFileOrProjectLeavesTheImportsOfTheNextToFindTheType()
        Dim code As String = "Public Class {0}" & vbCrLf & "    Public Function F() As String" & vbCrLf & "        Dim b As New StringBuilder" & vbCrLf &
            "        Return b.ToString" & vbCrLf & "    End Function" & vbCrLf & "End Class" & vbCrLf
        For Each projectImport As Boolean In {False, True}
            Using conversion As New ProjectConversionTests
                Dim fileName As String = If(projectImport, conversion.WriteProject("B.vb", String.Format(code, "B")),
                    conversion.WriteProject("A.vb", String.Format(code, "A"), "B.vb", "Imports System.Text" & vbCrLf & String.Format(code, "B")))
                If projectImport Then File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("<Import Include=""System"" />", "<Import Include=""System"" /><Import Include=""System.Text"" />"))
                Dim p As New VBProjectFile(InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined), True)
                p.PopulateKeywordCache()
                p.FindVBCodeProblems()
                p.DoConversion()
                Assert.Contains("StringBuilder b = new StringBuilder();", File.ReadAllText(Path.Combine(p.TargetDirectory, "B.cs")))
            End Using
        Next
    End Sub
End Class
