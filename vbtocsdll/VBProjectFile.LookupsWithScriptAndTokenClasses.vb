' Adds project-level queries and edits to the converter's project model: reference checks that add
' missing assemblies and reconvert the project file, target-framework tests, searches over VB
' files and class lines, and bulk passes over target lines and tokens. The same file defines a
' base class that holds a project, a script file and a script project that wrap a string array of
' VB source, and a few token classes. VBScriptProject sets itself as CurrentProject before it
' builds its script file, because that file's constructor reads the Visual Studio version through
' CurrentProject. Converting the script project converts each script file and then calls
' WriteTargetLinesToConvertedText on it. After that, ConvertedText returns the text of the first
' file found.
Partial Public Class VBProjectFile
  Inherits VBFileObject

#Region " Fields "

#End Region

#Region " Public Methods "

  Public Delegate Sub ConversionEventEventHandler(eventType As ModCommon.ConversionEventType, obj1 As Object, obj2 As Object, msg As String)

  ''' <summary>
  ''' Each missing assembly is added as a manual reference, and ConvertProjectFile runs right after
  ''' it, so the project file is reconverted once per reference added: zero, one or two times.
  ''' </summary>
  Public Sub EnsureCSharpDLLIsLoaded()
    If Not References.ContainsAssemblyNamed("Microsoft.CSharp") Then
      AddManualReference("Microsoft.CSharp", "")
      ConvertProjectFile()
    End If
    If Not References.ContainsAssemblyNamed("System.Core") Then
      AddManualReference("System.Core", "")
      ConvertProjectFile()
    End If
  End Sub

  ''' <summary>
  ''' Reads the major version from the second character only, so "v4.0" gives 4 and True, and "v3.5"
  ''' gives 3 and False. An empty version counts as supported, while a one-character version or a
  ''' non-digit second character counts as unsupported.
  ''' </summary>
  Public Function TargetFrameworkSupportsDynamic() As Boolean
    If TargetFrameworkVersion = "" Then
      'Assume latest framework is being used
      Return True
    End If
    If TargetFrameworkVersion.Length < 2 Then
      Return False
    End If
    Dim VersionNumber As String = Mid(TargetFrameworkVersion, 2, 1)
    If Not IsNumeric(VersionNumber) Then
      Return False
    End If
    If CInt(VersionNumber) < 4 Then
      Return False
    End If
    'Version is 4.0 or higher
    Return True
  End Function
  ''' <summary>
  ''' Compares trimmed text, so differences in indentation don't matter. A matching line in any VB
  ''' file becomes "//" plus its trimmed text, which drops its leading whitespace.
  ''' </summary>
  Public Sub CommentOutAllTargetLinesEqualTo(ByVal line As String)
    line = line.Trim
    For Each vFile As VBFile In VbFiles.Values
      For Each TargetLine As TargetLine In vFile.TargetLines.Contents
        If TargetLine.Text.Trim = line Then TargetLine.Text = "//" & TargetLine.Text.Trim
      Next
    Next
  End Sub

  ''' <summary>
  ''' Uses the Like operator on the VbFiles keys, so the pattern may contain wildcards such as "*"
  ''' and "?". It returns on the first key that matches.
  ''' </summary>
  Public Function ContainsFileNameLike(ByVal fileNamePattern As String) As Boolean
    For Each fileName As String In VbFiles.Keys
      If fileName Like fileNamePattern Then
        Return True
      End If
    Next
    Return False
  End Function
  ''' <summary>
  ''' Checks IsLeftParenToken before the cast, so only left paren tokens reach SetIsTuple. Every
  ''' logical line of every VB file is visited.
  ''' </summary>
  Public Sub ScanForTuples()
    'Mark left paren tokens that are tuples
    For Each VbFile As VBFile In VbFiles.Values
      For Each LogicalLine As LogicalLine In VbFile.AllLogicalLines.Contents
        For Each Token As Token In LogicalLine.Tokens.Contents
          If Token.IsLeftParenToken Then DirectCast(Token, LeftParenToken).SetIsTuple()
        Next
      Next
    Next
  End Sub
  ''' <summary>
  ''' Everything from the first "&lt;" onward is dropped, so "Class1&lt;T&gt;" searches for
  ''' "Class1". This name is compared with each class line's target-language name, and the first
  ''' match is returned. An exception goes to HandleException and returns Nothing.
  ''' </summary>
  Public Function ClassNamed(ByVal className As String) As ClassLine
    Try
      'In case they are searching on Class1<T>, just grab the name without bothering about the generic specifiers
      className = Split(className, "<")(0)
      For Each [class] As ClassLine In ClassLines.Contents
        If [class].Name.ToTargetLanguage = className Then
          Return [class]
        End If
      Next
      Return Nothing
    Catch ex As Exception
      HandleException(ex)
      Return Nothing
    End Try
  End Function
  ''' <summary>
  ''' Strips the name like ClassNamed but collects every match, returning an empty list when none
  ''' match. It has no exception handler of its own.
  ''' </summary>
  Public Function ClassesNamed(ByVal className As String) As ArrayList
    Dim retval As New ArrayList()
    className = Split(className, "<")(0)
    For Each [class] As ClassLine In ClassLines.Contents
      If [class].Name.ToTargetLanguage = className Then
        retval.Add([class])
      End If
    Next
    Return retval
  End Function
  ''' <summary>
  ''' Removes every "v" and keeps at most three characters, so "v4.7.2" becomes 4.7, which is at
  ''' least 3.5 and gives False. "v2.0" gives 2.0 and True, and an empty or non-numeric version also
  ''' gives True.
  ''' </summary>
  Public Function ShouldAddMscorlib() As Boolean
    Try
      Dim sTargetFrameworkVersion As String = Replace(TargetFrameworkVersion, "v", "")
      If sTargetFrameworkVersion.Length > 3 Then
        sTargetFrameworkVersion = Left(sTargetFrameworkVersion, 3)
      End If
      If IsNumeric(sTargetFrameworkVersion) AndAlso CDbl(sTargetFrameworkVersion) >= 3.5 Then
        Return False
      End If
      Return True
    Catch ex As Exception
      HandleException(ex)
      Return True
    End Try
  End Function

#End Region

End Class

Public MustInherit Class VBProjectHelper
  Inherits VBConverterObject

#Region " Fields "

  Private m_Project As VBProjectFile
  Private m_CompilerResults As CompilerResults

#End Region

  Protected Sub New()
    MyBase.New()
  End Sub
  ''' <summary>
  ''' Keeps the given project in Project for the derived class to use.
  ''' </summary>
  Protected Sub New(ByVal project As VBProjectFile)
    Me.New()
    Me.Project = project
  End Sub

#Region " Properties "

  Public Property Project() As VBProjectFile
    Get
      Return m_Project
    End Get
    Set(ByVal value As VBProjectFile)
      m_Project = value
    End Set
  End Property

#End Region

End Class
Public NotInheritable Class VBScriptFile
  Inherits VBFile

  Public VBText As String
  Public ConvertedText As String

  Public Sub New()
    MyBase.New()
  End Sub
  ''' <summary>
  ''' Joins the lines with CRLF and trims the result. Then, only when CurrentProject is set and new
  ''' enough, it rewrites multi-line lambdas (VS2010 or later) and string interpolation (VS2015 or
  ''' later). Finally it splits the text back into m_Lines.
  ''' </summary>
  Public Sub New(ByVal script As String())
    Me.New()

    FileName = "__scriptfile.vb"
    m_Lines = New ArrayList
    VBText = ""
    Id = 0
    For Each sLine As String In script
      VBText &= sLine & vbCrLf
    Next
    VBText = Trim(VBText)

    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
      ReplaceMultiLineLambdasWithTokens(VBText)
    End If
    If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
      ReplaceVBStringInterpolation(VBText, Me)
    End If
    For Each sLine As String In Split(VBText, vbCrLf)
      m_Lines.Add(sLine)
    Next
    ' Runs on the split lines, after the version-dependent rewrites.
    If ApplicationSettings.HasVBStringReplacements Then
      DoVBStringReplacements(m_Lines)
    End If
  End Sub

  Public Overrides Function IsVBScriptFile() As Boolean
    Return True
  End Function
  Public Overrides Function OptionInfer() As Boolean
    Return True
  End Function

  ''' <summary>
  ''' Formats the target lines, then walks them from First through NextTargetLine, appending each
  ''' with CRLF, so the result ends in CRLF. When set, string replacements run per line. For VS2015
  ''' or later, interpolation is converted once on the whole joined text.
  ''' </summary>
  Public Sub WriteTargetLinesToConvertedText()
    Dim doStringReplacements As Boolean = ApplicationSettings.HasCSharpStringReplacements
    With TargetLines
      FormatCSharpLines(.Contents)
      Dim targetLine As TargetLine = DirectCast(TargetLines.First, TargetLine)
      Dim sb As New Text.StringBuilder
      While Not targetLine Is Nothing
        If doStringReplacements Then
          DoCSharpStringReplacementsForLine(targetLine.Text)
        End If
        sb.Append(targetLine.Text)
        sb.Append(vbCrLf)
        targetLine = DirectCast(targetLine.NextTargetLine, TargetLine)
      End While
      Dim result As String = sb.ToString
      If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
        result = ConvertStringInterpolation(result)
      End If
      ConvertedText = result
    End With

  End Sub

End Class
Public NotInheritable Class VBScriptProject
  Inherits VBProjectFile

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal script As String())
    Me.New()
    ' The script file reads the version through CurrentProject while it is built; the form sets
    ' the version it shows (by default the highest installed) after this.
    CurrentProject = Me
    VisualStudioVersion = ModCommon.HighestVSVersionInstalled()

    RootNamespace = ""
    StartupObject = ""
    FileName = "__scriptproject"
    Id = 0

    ' The ASP.NET setting decides which kind of file is built. A web script file goes into
    ' WebFiles and a VBScriptFile goes into VbFiles; either way the project holds one file, and
    ' built-in references are added after it.
    If ApplicationSettings.ScriptIsAspNet Then
      Dim webFile As New WebScriptFile(script)
      webFile.Project = Me
      WebFiles.Add(webFile.FileName, webFile)
    Else
      Dim vbFile As New VBScriptFile(script)
      vbFile.Project = Me
      AddToVBFiles(vbFile.FileName, vbFile)
    End If

    AddBuiltInReferences()
  End Sub

  Public Overrides Function IsVBScriptProject() As Boolean
    Return True
  End Function

  ''' <summary>
  ''' Checks VbFiles before WebFiles and returns the text of the first file found, or "" when
  ''' neither holds a file. The text stays unset until ConvertToTargetLanguage has run.
  ''' </summary>
  Public Function ConvertedText() As String
    For Each scriptFile As VBScriptFile In VbFiles.Values
      Return scriptFile.ConvertedText
    Next
    For Each webFile As WebScriptFile In WebFiles.Values
      Return webFile.ConvertedText
    Next
    Return ""
  End Function
  ''' <summary>
  ''' Same lookup order as ConvertedText, returning the source text that the script file's
  ''' constructor joined and rewrote.
  ''' </summary>
  Public Function VBText() As String
    For Each scriptFile As VBScriptFile In VbFiles.Values
      Return scriptFile.VBText
    Next
    For Each webFile As WebScriptFile In WebFiles.Values
      Return webFile.VBText
    Next
    Return ""
  End Function
  ''' <summary>
  ''' The first progress task is started and ended with no work between. The second task covers
  ''' converting each script file and writing its text. ConversionDone is raised only when nothing
  ''' threw, and exceptions go to HandleException.
  ''' </summary>
  Protected Overrides Sub ConvertToTargetLanguage()
    Try
      PctDoneComputer.StartNextTask()
      PctDoneComputer.EndTask()

      PctDoneComputer.StartNextTask()
      For Each scriptFile As VBScriptFile In VbFiles.Values
        StatusMessage("Converting Script File")
        scriptFile.ConvertToTargetLanguage()
        scriptFile.WriteTargetLinesToConvertedText()
      Next
      For Each scriptFile As WebScriptFile In WebFiles.Values
        StatusMessage("Converting Script File")
        scriptFile.ConvertToTargetLanguage()
        scriptFile.WriteTargetLinesToConvertedText()
      Next
      PctDoneComputer.EndTask()

      RaiseConversionEvent(ModCommon.ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")
    Catch ex As Exception
      HandleException(Me, ex)
    End Try
  End Sub

End Class

Public NotInheritable Class VbTabToken
  Inherits VbConstantToken

  Public Sub New()
    MyBase.New()
  End Sub


#Region " Public Properties "

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "VbTab"
    End Get
  End Property

#End Region
#Region " Public Methods "

  Public Overrides Function IsVbTabToken() As Boolean
    Return True
  End Function
  ''' <summary>
  ''' Returns the C# literal "\t" with its surrounding quotes, ready to drop into target code.
  ''' </summary>
  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return """\t"""
  End Function

#End Region

End Class
Public MustInherit Class VBVariableTypeToken
  Inherits KeywordToken

  Protected Sub New()
  End Sub

#Region " Public Properties "

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Overloads"
    End Get
  End Property

#End Region
#Region " Public Methods "

  ''' <summary>
  ''' Each subclass supplies the definition of the type its keyword stands for.
  ''' </summary>
  Public MustOverride Function Type() As IIdentifierDefinition

  Public Overrides Function IsVBVariableTypeToken() As Boolean
    Return True
  End Function

#End Region

End Class
Public MustInherit Class VisibilityToken
  Inherits ModifierToken

  Protected Sub New()
  End Sub

  Public Overrides Function IsVisibilityToken() As Boolean
    Return True
  End Function

End Class
