Imports vbtocs

''' <summary>
''' Converting a VB.NET project as frmConverting does it: the project row, VBProjectFile(id),
''' PopulateKeywordCache, FindVBCodeProblems, DoConversion, UpdateProjectConversionStats; and the
''' problems a project's code is checked for.
''' </summary>
Public Class ProjectConversionTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder, named with a new GUID in "N" form (32 hex digits, no
    ''' hyphens). So the settings file, database and written projects of one test never meet
    ''' another's, and Dispose deletes the folder with everything under it.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "ProjectConversionTests" & Guid.NewGuid.ToString("N"))
    ' Reading a project makes its folder the current one.
    Private ReadOnly m_CurrentDirectory As String = Environment.CurrentDirectory

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with fresh settings and an
    ''' empty database in m_Folder. The settings file and database location are set before
    ''' OpenDatabase, which must return True or the test fails here rather than in a later query.
    ''' IsSqlServer False keeps the database a file in that folder.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ApplicationSettings.SettingsFileName = Path.Combine(m_Folder, "Settings.xml")
        ApplicationSettings.DatabaseLocation = m_Folder & Path.DirectorySeparatorChar
        ApplicationSettings.IsSqlServer = False
        Assert.True(OpenDatabase())
        ' Each test database numbers its assemblies anew, so the ids kept from another test's database
        ' and the cache files named by them are dropped.
        GetType(ModOleDb).GetField("_assemblyIds", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, New Hashtable)
        ' Path.GetExtension returns the extension with its dot, hence the dotted names. The match
        ' is case-sensitive: only these three extensions are deleted, and every other file in the
        ' folder is left.
        For Each cacheFile As String In Directory.GetFiles(CommonApplicationDataPath()).Where(Function(f) {".key", ".mod", ".nam"}.Contains(Path.GetExtension(f)))
            File.Delete(cacheFile)
        Next
    End Sub

    ''' <summary>
    ''' The database is closed before its folder is deleted, since its file lies inside m_Folder.
    ''' The current directory is also put back before the delete, because reading a project moved it
    ''' into the App folder that is being removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ApplicationSettings.DatabaseLocation = ""
        Environment.CurrentDirectory = m_CurrentDirectory
        Directory.Delete(m_Folder, True)
    End Sub

    ' Writes a VS2010 Windows Forms project with the given files into the temp folder.
    Friend Function WriteProject(ParamArray files As String()) As String
        ' Arguments come in pairs, file name then content, hence Step 2: ("A.vb", "Public Class A
        ' ...") writes App\A.vb and one Compile item. An odd count fails on the last name. Every
        ' call writes into the same App folder, so a second call in one test replaces App.vbproj
        ' but leaves the earlier source files on disk.
        Dim dir As String = Path.Combine(m_Folder, "App")
        Directory.CreateDirectory(dir)
        Dim items As New Text.StringBuilder
        For i As Integer = 0 To files.Length - 1 Step 2
            File.WriteAllText(Path.Combine(dir, files(i)), files(i + 1))
            items.AppendLine("    <Compile Include=""" & files(i) & """ />")
        Next
        Dim fileName As String = Path.Combine(dir, "App.vbproj")
        ' Other tests edit this text by string replacement, so the exact "App.Form1", "<MyType>"
        ' and "<Reference Include=""System"" />" spellings matter. No OptionStrict element is
        ' written, so the project keeps VB's default Option Strict Off, which the checking test
        ' expects to be reported.
        File.WriteAllText(fileName,
"<?xml version=""1.0"" encoding=""utf-8""?>
<Project ToolsVersion=""4.0"" DefaultTargets=""Build"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003"">
  <PropertyGroup>
    <Configuration Condition="" '$(Configuration)' == '' "">Debug</Configuration>
    <ProductVersion>8.0.30703</ProductVersion>
    <SchemaVersion>2.0</SchemaVersion>
    <ProjectGuid>{6D1E2A57-3B0C-4C1B-9D7E-1A2B3C4D5E6F}</ProjectGuid>
    <OutputType>WinExe</OutputType>
    <StartupObject>App.Form1</StartupObject>
    <RootNamespace>App</RootNamespace>
    <AssemblyName>App</AssemblyName>
    <MyType>WindowsForms</MyType>
    <TargetFrameworkVersion>v4.0</TargetFrameworkVersion>
  </PropertyGroup>
  <PropertyGroup Condition="" '$(Configuration)|$(Platform)' == 'Debug|x86' "">
    <OutputPath>bin\Debug\</OutputPath>
    <DefineConstants>DEBUG=1,TRACE=1</DefineConstants>
  </PropertyGroup>
  <ItemGroup>
    <Reference Include=""System"" />
    <Reference Include=""System.Data"" />
    <Reference Include=""System.Drawing"" />
    <Reference Include=""System.Windows.Forms"" />
    <Reference Include=""System.Xml"" />
  </ItemGroup>
  <ItemGroup>
    <Import Include=""Microsoft.VisualBasic"" />
    <Import Include=""System"" />
    <Import Include=""System.Collections.Generic"" />
    <Import Include=""System.Drawing"" />
    <Import Include=""System.Windows.Forms"" />
  </ItemGroup>
  <ItemGroup>
" & items.ToString & "  </ItemGroup>
  <Import Project=""$(MSBuildToolsPath)\Microsoft.VisualBasic.targets"" />
</Project>
")
        ' The full path of App.vbproj is returned, ready for InsertOrFindProject.
        Return fileName
    End Function

    <Fact>
    Public Sub WindowsFormsProjectConvertsToACSharpProjectThatBuilds()
        ' The four files refer to each other: Form1 uses Order, the Totals module and the controls
        ' declared in the Designer partial class. The C# output therefore builds only if these
        ' cross-file references are converted consistently.
        Dim fileName As String = WriteProject(
            "Form1.vb",
"Public Class Form1
    Private m_Orders As New List(Of Order)

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim o As New Order(txtName.Text, CDec(Val(txtAmount.Text)))
        m_Orders.Add(o)
        lstOrders.Items.Add(o.ToString())
        lblTotal.Text = Format(Totals.Sum(m_Orders), ""0.00"")
    End Sub
End Class
",
            "Form1.Designer.vb",
"<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lstOrders = New System.Windows.Forms.ListBox()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.btnAdd.Location = New System.Drawing.Point(12, 64)
        Me.btnAdd.Name = ""btnAdd""
        Me.btnAdd.Text = ""Add""
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lstOrders)
        Me.Controls.Add(Me.lblTotal)
        Me.Name = ""Form1""
        Me.Text = ""Orders""
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lstOrders As System.Windows.Forms.ListBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
End Class
",
            "Order.vb",
"Public Class Order
    Private m_Name As String
    Private m_Amount As Decimal

    Public Sub New(ByVal name As String, ByVal amount As Decimal)
        m_Name = name
        m_Amount = amount
    End Sub

    Public ReadOnly Property Amount() As Decimal
        Get
            Return m_Amount
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_Name & "": "" & m_Amount.ToString()
    End Function
End Class
",
            "Totals.vb",
"Module Totals
    Public Function Sum(ByVal orders As List(Of Order)) As Decimal
        Dim total As Decimal = 0
        For Each o As Order In orders
            total += o.Amount
        Next
        Return total
    End Function
End Module
")
        Dim projectId As Integer = InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined)
        Dim p As New VBProjectFile(projectId, True)
        p.PopulateKeywordCache()
        p.FindVBCodeProblems()
        ' The sample must pass the check without critical problems before conversion is attempted,
        ' so a failure here points at the checking rather than the conversion.
        Assert.False(HasCriticalProblems(projectId))
        p.DoConversion()
        p.UpdateProjectConversionStats(1)
        ' The thread is waited for only when one was started, so nothing it does is still running
        ' while the output files and the project row are checked.
        If p.CrossReferenceFileThread IsNot Nothing Then p.CrossReferenceFileThread.Join()

        Dim target As String = p.TargetDirectory
        ' Each source file keeps its base name with a .cs extension, the Designer file keeping its
        ' double name, and App.vbproj becomes App.csproj.
        For Each name As String In {"App.csproj", "Form1.cs", "Form1.Designer.cs", "Order.cs", "Totals.cs"}
            Assert.True(File.Exists(Path.Combine(target, name)), name)
        Next
        Dim row As Hashtable = GetRow("Project", projectId)
        Assert.Equal(CInt(ProjectStatus.Converted_Successfully), CInt(row("ProjectStatusId")))
        Assert.Equal(0, CInt(row("Errors")))
        ' The four sources come to about 70 lines and none alone exceeds 50, so both counts above
        ' 50 need more than a single file counted.
        Assert.True(CInt(row("VBLinesOfCode")) > 50 AndAlso CInt(row("CSLinesOfCode")) > 50)
        ' The C# compiler here builds what was written.
        Dim cs As New Microsoft.CSharp.CSharpCodeProvider
        ' Microsoft.VisualBasic.dll is referenced because Form1 calls Val and Format.
        ' GenerateInMemory keeps the compiled assembly off disk.
        Dim options As New CodeDom.Compiler.CompilerParameters({"System.dll", "System.Drawing.dll", "System.Windows.Forms.dll", "Microsoft.VisualBasic.dll", "System.Core.dll"}) With {.GenerateInMemory = True}
        Dim results = cs.CompileAssemblyFromFile(options, Directory.GetFiles(target, "*.cs", SearchOption.AllDirectories))
        ' Warnings are dropped and each error is turned into its text, so a failure lists the
        ' compiler's messages.
        Assert.Empty(results.Errors.Cast(Of CodeDom.Compiler.CompilerError).Where(Function(e) Not e.IsWarning).Select(Function(e) e.ToString))
    End Sub

    <Fact>
    Public Sub CheckingFindsTheProblemsOfTheCode()
        ' Each member raises one expected problem: On Error Resume Next, the property taking an
        ' index parameter, and Dim count with no type. The project's missing Option Strict setting
        ' adds the fourth.
        Dim fileName As String = WriteProject("Legacy.vb",
"Public Class Legacy
    Private m_Values(9) As Integer

    Public Property Value(ByVal index As Integer) As Integer
        Get
            Return m_Values(index)
        End Get
        Set(ByVal v As Integer)
            m_Values(index) = v
        End Set
    End Property

    Public Sub Fill()
        On Error Resume Next
        Dim count
        count = 10
        Value(count) = 1
    End Sub
End Class
")
        Dim projectId As Integer = InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined)
        ' Neither the Missing folder nor its file is ever created, so this project can only be
        ' reported as not found.
        Dim missingId As Integer = InsertOrFindProject(Path.Combine(m_Folder, "Missing", "Missing.vbproj"), VisualStudioVersionEnum.VS2010)
        For Each id As Integer In {projectId, missingId}
            ' Both projects go through the same checking steps, and no conversion follows.
            Dim p As New VBProjectFile(id, True)
            p.PopulateKeywordCache()
            p.FindVBCodeProblems()
        Next
        ' found returns a project's problem type ids sorted ascending, so the comparison does not
        ' depend on the order the problems were stored. Duplicates are kept, so each expected type
        ' must be stored exactly once.
        Dim found = Function(id As Integer) ExecSqlReturnDataTable("SELECT ProblemTypeId FROM Problem WHERE ProjectId = " & id).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).OrderBy(Function(t) t).ToArray
        ' The expected types are listed in the order their values sort, and Cast(Of Integer) turns
        ' the enum values into the ids that found returns.
        Assert.Equal({ProblemTypes.On_Error_Resume_Next, ProblemTypes.Parameterized_Property, ProblemTypes.Project_Option_Strict_Off, ProblemTypes.Untyped_Variable}.Cast(Of Integer), found(projectId))
        ' The missing project is reported with that single problem and nothing from its code.
        Assert.Equal({CInt(ProblemTypes.Project_File_Not_Found)}, found(missingId))
    End Sub
End Class
