Imports vbtocs

''' <summary>
''' The settings store (ApplicationSettings) and the Visual Studio version helpers of ModCommon.
''' </summary>
Public Class SettingsAndVisualStudioVersionsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder and settings
    ''' file.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "SettingsAndVisualStudioVersionsTests" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ' The store points at a file in this test's folder, so saving here leaves the settings
        ' file of the other tests alone.
        ApplicationSettings.SettingsFileName = Path.Combine(m_Folder, "Settings.xml")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The options changed here stay in the module: the other tests convert with the defaults.
        ApplicationSettings.RestoreDefaults()
        ' Points the store back at one fixed file in the temp folder, because this test's folder
        ' is deleted next.
        ApplicationSettings.SettingsFileName = Path.Combine(Path.GetTempPath(), "vbtocs-tests-Settings.xml")
        ' Moves the working directory out of the folder before it is deleted, in case a test
        ' changed directory into it.
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_Folder, True)
    End Sub

    <Fact>
    Public Sub SavedSettingsAreReadBackInANewRun()
        ApplicationSettings.ConvertMidFunction = False
        ApplicationSettings.IndentationLength = 7
        ' The option is set by its text here and checked as the enum after reloading, so the saved
        ' text must map back to Visual_Studio_If_Necessary.
        ApplicationSettings.CompileMethodString = "Visual Studio If Necessary"
        ApplicationSettings.DefaultTargetFolder = "{ProjectFolder}\out"
        ' One replacement built from a tab-separated line. The asserts below expect it to count as
        ' a VB replacement and to have MatchWord set after the save and reload.
        ApplicationSettings.StringReplacements = New ArrayList From {New StringReplacement("T" & vbTab & "Plain text" & vbTab & "VB" & vbTab & "a" & vbTab & "b" & vbTab & "F" & vbTab & "F" & vbTab & "F" & vbTab & "T" & vbTab & "F")}
        ApplicationSettings.SaveSettings()

        ' Every saved value is changed to something else in memory. The asserts can then pass only
        ' if InitializeSettings reads the file back.
        ApplicationSettings.ConvertMidFunction = True
        ApplicationSettings.IndentationLength = 4
        ApplicationSettings.CompileMethod = CompileMethodType.Net_Framework
        ApplicationSettings.DefaultTargetFolder = ""
        ApplicationSettings.StringReplacements = New ArrayList
        ApplicationSettings.InitializeSettings()

        Assert.False(ApplicationSettings.ConvertMidFunction)
        Assert.Equal(7, ApplicationSettings.IndentationLength)
        Assert.Equal(CompileMethodType.Visual_Studio_If_Necessary, ApplicationSettings.CompileMethod)
        Assert.Equal("{ProjectFolder}\out", ApplicationSettings.DefaultTargetFolder)
        Assert.True(ApplicationSettings.HasVBStringReplacements)
        Assert.True(CType(ApplicationSettings.StringReplacements(0), StringReplacement).MatchWord)
    End Sub

    <Fact>
    Public Sub ExportAndImportCarryOptionsButNotTheLicence()
        Dim exported As String = Path.Combine(m_Folder, "export.xml")
        ' The licence flag is true at export and false before import, and it stays false
        ' afterwards. The export and import carry ConvertSplitFunction but not Registered.
        ApplicationSettings.Registered = True
        ApplicationSettings.ConvertSplitFunction = False
        ApplicationSettings.ExportSettings(exported)

        ApplicationSettings.Registered = False
        ApplicationSettings.ConvertSplitFunction = True
        ApplicationSettings.ImportSettings(exported)

        Assert.False(ApplicationSettings.ConvertSplitFunction)
        Assert.False(ApplicationSettings.Registered)
    End Sub

    <Fact>
    Public Sub RestoreDefaultsResetsOptionsAndKeepsTheDatabaseLocation()
        ApplicationSettings.ConvertLeftFunction = False
        ApplicationSettings.DatabaseLocation = m_Folder
        ' The false value set after RestoreDefaults is never saved, yet it reads back as true. So
        ' RestoreDefaults has written the defaults to the file, with DatabaseLocation kept.
        ApplicationSettings.RestoreDefaults()
        ApplicationSettings.ConvertLeftFunction = False
        ApplicationSettings.InitializeSettings()

        Assert.True(ApplicationSettings.ConvertLeftFunction)
        Assert.Equal(m_Folder, ApplicationSettings.DatabaseLocation)
        ' Clears the location so nothing later uses this folder, which Dispose deletes.
        ApplicationSettings.DatabaseLocation = ""
    End Sub

    <Fact>
    Public Sub VisualStudioVersionStringsRoundTrip()
        ' Every enum value must survive conversion to text and back, Undetermined included.
        For Each v As VisualStudioVersionEnum In [Enum].GetValues(GetType(VisualStudioVersionEnum))
            Assert.Equal(v, VisualStudioVersionFromString(VisualStudioVersionToString(v)))
        Next
        ' The text form is the bare year. "VS2008" is still read, and an unknown year such as
        ' "2011" gives Undetermined.
        Assert.Equal("2010", VisualStudioVersionToString(VisualStudioVersionEnum.VS2010))
        Assert.Equal(VisualStudioVersionEnum.VS2008, VisualStudioVersionFromString("VS2008"))
        Assert.Equal(VisualStudioVersionEnum.Undetermined, VisualStudioVersionFromString("2011"))
    End Sub

    ''' <summary>
    ''' The cases cover an older project format read through the ProductVersion attribute (7.10
    ''' gives VS2003). They also cover MSBuild files read through ProductVersion, ToolsVersion and
    ''' the target framework. One case has ProductVersion 8.0.30703 with ToolsVersion 4.0 and v4.0,
    ''' which gives VS2010, so ProductVersion alone does not decide. Other cases: v4.5 without
    ''' ProductVersion gives VS2012, ToolsVersion 14.0 gives VS2015, an SDK-style file gives VS2019,
    ''' and text that is not XML gives Undetermined.
    ''' </summary>
    <Theory>
    <InlineData("<VisualStudioProject><VisualBasic ProductVersion=""7.10.3077"" /></VisualStudioProject>", VisualStudioVersionEnum.VS2003)>
    <InlineData("<Project DefaultTargets=""Build"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><ProductVersion>8.0.50727</ProductVersion></PropertyGroup></Project>", VisualStudioVersionEnum.VS2005)>
    <InlineData("<Project ToolsVersion=""3.5"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><ProductVersion>9.0.21022</ProductVersion><TargetFrameworkVersion>v2.0</TargetFrameworkVersion></PropertyGroup></Project>", VisualStudioVersionEnum.VS2008)>
    <InlineData("<Project ToolsVersion=""4.0"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><ProductVersion>8.0.30703</ProductVersion><TargetFrameworkVersion>v4.0</TargetFrameworkVersion></PropertyGroup></Project>", VisualStudioVersionEnum.VS2010)>
    <InlineData("<Project ToolsVersion=""4.0"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><TargetFrameworkVersion>v4.5</TargetFrameworkVersion></PropertyGroup></Project>", VisualStudioVersionEnum.VS2012)>
    <InlineData("<Project ToolsVersion=""14.0"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><TargetFrameworkVersion>v4.5.2</TargetFrameworkVersion></PropertyGroup></Project>", VisualStudioVersionEnum.VS2015)>
    <InlineData("<Project Sdk=""Microsoft.NET.Sdk""><PropertyGroup><TargetFramework>net48</TargetFramework></PropertyGroup></Project>", VisualStudioVersionEnum.VS2019)>
    <InlineData("not a project file", VisualStudioVersionEnum.Undetermined)>
    Public Sub ProjectFileVersionReadsTheProjectFile(text As String, expected As VisualStudioVersionEnum)
        ' Every case writes the same file name again, so each case reads only its own text.
        Dim fileName As String = Path.Combine(m_Folder, "p.vbproj")
        File.WriteAllText(fileName, text)
        Assert.Equal(expected, ProjectFileVersion(fileName))
    End Sub

End Class
