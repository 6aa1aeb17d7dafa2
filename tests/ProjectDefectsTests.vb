Imports System.Reflection
Imports vbtocs

''' <summary>
''' Defects seen converting small projects: checking every file
''' of a project whose files repeat a project import, the notes count the converting form gets, a
''' Windows Forms project with a startup module, the About box's Visual Studio versions.
''' </summary>
Public Class ProjectDefectsTests
    Implements IDisposable

    ' The project conversion tests' folder, database and project writer.
    Private ReadOnly m_Conversion As New ProjectConversionTests
    ''' <summary>
    ''' Counts the ConversionNote events raised during Convert; a new instance per test starts at
    ''' zero.
    ''' </summary>
    Private m_Notes As Integer

    ''' <summary>
    ''' The composed ProjectConversionTests owns the folder and database, so disposing it closes the
    ''' database and deletes everything these tests wrote.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_Conversion.Dispose()
    End Sub

    ' Checks and converts the project as frmConverting does it, counting the ConversionNote events.
    Private Function Convert(fileName As String) As VBProjectFile
        Dim p As New VBProjectFile(InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined), True)
        ' The handler is attached before checking starts, so notes raised by any of the following
        ' steps are counted; events of other types are ignored.
        AddHandler p.ConversionEvent, Sub(t, o1, o2, msg) If t = ConversionEventType.ConversionNote Then m_Notes += 1
        p.PopulateKeywordCache()
        p.FindVBCodeProblems()
        p.DoConversion()
        p.UpdateProjectConversionStats(1)
        If p.CrossReferenceFileThread IsNot Nothing Then p.CrossReferenceFileThread.Join()
        Return p
    End Function

    <Fact>
    Public Sub CheckingFlagsTheFilesAfterOneThatRepeatsAProjectImport()
        ' Both files repeat the project import System, and only B, checked after A, has On Error
        ' Resume Next. Finding exactly one such problem shows B was still checked after A's
        ' repeated import.
        Dim p As VBProjectFile = Convert(m_Conversion.WriteProject(
            "A.vb", "Imports System" & vbCrLf & "Public Class A" & vbCrLf & "End Class" & vbCrLf,
            "B.vb", "Imports System" & vbCrLf & "Public Class B" & vbCrLf & "    Public Sub Fill()" & vbCrLf & "        On Error Resume Next" & vbCrLf & "    End Sub" & vbCrLf & "End Class" & vbCrLf))
        ' The count is restricted to this project's id.
        Assert.Equal(1, ExecSqlReturnFirstInt("SELECT COUNT(*) FROM Problem WHERE ProblemTypeId = " & CInt(ProblemTypes.On_Error_Resume_Next) & " AND ProjectId = " & p.Id))
    End Sub

    <Fact>
    Public Sub TheConvertingFormGetsEveryNoteTheDatabaseGets()
        ' o.Length on an Object parameter can only be resolved late, which gives the conversion
        ' something to note.
        Dim p As VBProjectFile = Convert(m_Conversion.WriteProject("Late.vb",
"Public Class Late
    Public Function Size(ByVal o As Object) As Integer
        Return o.Length
    End Function
End Class
"))
        Assert.True(m_Notes > 0)
        ' The equal counts tie every row written to ConversionNote for this project to a raised
        ' event, with none beyond.
        Assert.Equal(ExecSqlReturnFirstInt("SELECT COUNT(*) FROM ConversionNote WHERE ProjectId = " & p.Id), m_Notes)
    End Sub

    <Fact>
    Public Sub WindowsFormsProjectWithAStartupModuleBuildsWithItsStartupObject()
        Dim fileName As String = m_Conversion.WriteProject(
            "Module1.vb", "Module Module1" & vbCrLf & "    Public Sub Main()" & vbCrLf & "        Application.Run(New Form1())" & vbCrLf & "    End Sub" & vbCrLf & "End Module" & vbCrLf,
            "Form1.vb", "Public Class Form1" & vbCrLf & "    Inherits System.Windows.Forms.Form" & vbCrLf & "End Class" & vbCrLf)
        ' This relies on WriteProject's exact "App.Form1" text. The project then starts from
        ' Module1's Sub Main, which runs Form1.
        File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("App.Form1", "App.Module1"))
        Dim target As String = Convert(fileName).TargetDirectory
        ' Elements are matched by local name so the MSBuild namespace need not be given. First
        ' throws, failing the test, if the converted project has no StartupObject.
        Dim startupObject As String = Xml.Linq.XDocument.Load(Path.Combine(target, "App.csproj")).Descendants.First(Function(e) e.Name.LocalName = "StartupObject").Value
        ' An executable is built with /main naming the converted startup object, so compiling
        ' fails if that name is not a class with a Main.
        Dim options As New CodeDom.Compiler.CompilerParameters({"System.dll", "System.Drawing.dll", "System.Windows.Forms.dll", "Microsoft.VisualBasic.dll"}) With {
            .GenerateExecutable = True, .GenerateInMemory = True, .CompilerOptions = "/main:" & startupObject}
        Dim results = New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromFile(options, Directory.GetFiles(target, "*.cs", SearchOption.AllDirectories))
        Assert.Empty(results.Errors.Cast(Of CodeDom.Compiler.CompilerError).Where(Function(e) Not e.IsWarning).Select(Function(e) e.ToString))
    End Sub

    <Fact>
    Public Sub TheCSharpProjectKeepsWarning1591AndTheReferencesAfterAnExcludedOne()
        Dim fileName As String = m_Conversion.WriteProject("A.vb", "Public Class A" & vbCrLf & "End Class" & vbCrLf)
        ' VB warning numbers go into a NoWarn element before MyType. A reference to an assembly
        ' named Extra is placed ahead of System, so excluding it also tests the references that
        ' follow it.
        File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("<MyType>", "<NoWarn>42016,41999</NoWarn><MyType>").Replace(
            "<Reference Include=""System"" />", "<Reference Include=""Extra"" />" & vbCrLf & "<Reference Include=""System"" />"))
        Dim p As VBProjectFile = Convert(fileName)
        ' As the CS1758 fix does it: the clashing assembly is left out and the project written again.
        p.ReferencesToExclude.Add("EXTRA")
        ' Only the project file is written again; the converted sources stay as they are.
        p.ConvertProjectFile()
        Dim csproj As String = File.ReadAllText(Path.Combine(p.TargetDirectory, "App.csproj"))
        ' The upper-case element holds these warning numbers in place of the VB ones.
        Assert.Contains("<NOWARN>1591,660,661</NOWARN>", csproj)
        Assert.DoesNotContain("Extra", csproj)
        ' System.Xml and the Compile item come after Extra in the source project, so finding them
        ' shows writing continued past the excluded reference.
        Assert.Contains("<Reference Include=""System.Xml"" />", csproj)
        Assert.Contains("<Compile Include=""A.cs"" />", csproj)
    End Sub

    <Fact>
    Public Sub AboutListsTheVisualStudioVersionsWithoutAnEmptyOne()
        ' The devenv stand-in beside the tests stands for every version.
        Using form As New frmAbout
            ' The Activated handler is invoked through reflection on the form, which is never
            ' shown. Controls.Find with True also searches nested controls.
            form.GetType.GetMethod("frmAbout_Activated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {form, EventArgs.Empty})
            Dim text As String = form.Controls.Find("lblVsVersions", True)(0).Text
            ' The text must begin with a version followed by a separator, so no empty entry leads
            ' the list.
            Assert.StartsWith("2003, ", text)
        End Using
    End Sub
End Class
