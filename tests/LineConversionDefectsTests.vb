Imports System.CodeDom.Compiler
Imports vbtocs

''' <summary>
''' Lines whose C# must act as the VB does: converted through the engine as the snippet converter
''' does it, compiled by mcs and run.
''' </summary>
Public Class LineConversionDefectsTests

    Public Sub New()
        ModCommon.DetectDotNetFrameworkVersionsInstalled()
        ' The OleDb database is placed under a fixed SnippetConversionTests folder in the
        ' temporary directory.
        ApplicationSettings.DatabaseLocation = Path.Combine(Path.GetTempPath(), "SnippetConversionTests") & Path.DirectorySeparatorChar
        ApplicationSettings.IsSqlServer = False
        Assert.True(ModOleDb.OpenDatabase())
    End Sub

    ''' <summary>
    ''' Converts the VB, compiles the C# and returns what the class's Shared Run gives.
    ''' </summary>
    Private Shared Function ConvertAndRun(vb As String, className As String) As String
        ' CRLF is folded into LF before splitting, so a source written with either line end gives
        ' the same lines.
        Dim prj As New VBScriptProject(Split(vb.Replace(vbCrLf, vbLf), vbLf))
        prj.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        prj.DoConversion()
        ' The converted text is compiled in memory against System and System.Core, with using
        ' lines for System and System.Collections.Generic put in front of it.
        Dim compiled = New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(New CompilerParameters({"System.dll", "System.Core.dll"}) With {.GenerateInMemory = True},
                                                                                           "using System;" & vbCrLf & "using System.Collections.Generic;" & vbCrLf & prj.ConvertedText)
        ' Only errors fail the assertion, and their texts show in the failure; warnings are
        ' ignored.
        Assert.Empty(compiled.Errors.Cast(Of CompilerError).Where(Function(e) Not e.IsWarning).Select(Function(e) e.ToString))
        ' className is the full name, namespaces included as in Shop.Web.Page; Run must be a
        ' public Shared method with no parameters whose result casts to String.
        Return CStr(compiled.CompiledAssembly.GetType(className).GetMethod("Run").Invoke(Nothing, Nothing))
    End Function

    <Fact>
    Public Sub ForEachOverAnEarlierVariableRunsItsBodyPerItem()
        ' The loop variable p is declared before the For Each; each item runs both statements,
        ' giving "a,b,".
        Assert.Equal("a,b,", ConvertAndRun("Public Class Lister
    Public Shared Function Run() As String
        Dim people As New List(Of String)({""a"", ""b""})
        Dim p As String
        Dim s As String = """"
        For Each p In people
            s = s & p
            s = s & "",""
        Next
        Return s
    End Function
End Class", "Lister"))
    End Sub

    <Fact>
    Public Sub RaisedEventReachesHandlesAndAddHandlerSubscribers()
        ' One raise must reach both the Handles method and the AddHandler subscriber, in that
        ' order, writing "h:ann a:ann ".
        Assert.Equal("h:ann a:ann ", ConvertAndRun("Public Class Store
    Public Event CustomerAdded(ByVal name As String)

    Public Sub Add(ByVal name As String)
        RaiseEvent CustomerAdded(name)
    End Sub
End Class

Public Class Watcher
    Private WithEvents m_Store As Store
    Private Shared Log As String = """"

    Public Shared Function Run() As String
        Dim s As New Store
        Dim w As New Watcher(s)
        s.Add(""ann"")
        Return Log
    End Function

    Public Sub New(ByVal s As Store)
        m_Store = s
        AddHandler s.CustomerAdded, AddressOf OnAdded
    End Sub

    Private Sub m_Store_CustomerAdded(ByVal name As String) Handles m_Store.CustomerAdded
        Log = Log & ""h:"" & name & "" ""
    End Sub

    Private Sub OnAdded(ByVal name As String)
        Log = Log & ""a:"" & name & "" ""
    End Sub
End Class", "Watcher"))
    End Sub

    <Fact>
    Public Sub ADoubleQuoteCharLiteralStaysOneChar()
        ' The converted char literal must still be the single double-quote character.
        Assert.Equal("""", ConvertAndRun("Public Class Quote
    Public Shared Function Run() As String
        Dim q As Char = """"""""c
        Return q.ToString()
    End Function
End Class", "Quote"))
    End Sub

    <Fact>
    Public Sub MultiplyAndDivideAssignmentsToANumericStringKeepTheirOperator()
        ' "6" * 3 = 18 and "8" / 2 = 4, each written back to its string, so the result is "18,4".
        Assert.Equal("18,4", ConvertAndRun("Public Class Numbers
    Public Shared Function Run() As String
        Dim s As String = ""6""
        s *= 3
        Dim t As String = ""8""
        t /= 2
        Return s & "","" & t
    End Function
End Class", "Numbers"))
    End Sub

    <Fact>
    Public Sub CTypeOfAStringToAnEnumParsesIt()
        ' "2" converts to the member with value 2, Blue, the third member counting Red as 0.
        Assert.Equal("Blue", ConvertAndRun("Public Class Paint
    Public Enum Color
        Red
        Green
        Blue
    End Enum

    Public Shared Function Run() As String
        Dim s As String = ""2""
        Dim c As Color = CType(s, Color)
        Return c.ToString()
    End Function
End Class", "Paint"))
    End Sub

    <Fact>
    Public Sub AddressOfAssignedToAGenericDelegateVariableCallsTheMethod()
        ' Twice(3) called through the Converter delegate gives 6.
        Assert.Equal("6", ConvertAndRun("Public Class Doubler
    Public Shared Function Twice(ByVal x As Integer) As Integer
        Return x * 2
    End Function

    Public Shared Function Run() As String
        Dim f As Converter(Of Integer, Integer)
        f = AddressOf Twice
        Return f.Invoke(3).ToString()
    End Function
End Class", "Doubler"))
    End Sub

    <Fact>
    Public Sub EnumMemberWithAllBitsSetIsTheNegativeInt()
        ' As a VB Integer constant &HFFFFFFFF is -1, so the C# enum member must hold -1.
        Assert.Equal("-1", ConvertAndRun("Public Enum Mask
    None = 0
    All = &HFFFFFFFF
End Enum

Public Class Masks
    Public Shared Function Run() As String
        Return CInt(Mask.All).ToString()
    End Function
End Class", "Masks"))
    End Sub

    <Fact>
    Public Sub LowerCaseHexLiteralKeepsItsValue()
        ' &hff in lower case is 255.
        Assert.Equal("255", ConvertAndRun("Public Class Hex
    Public Shared Function Run() As String
        Dim n As Integer = &hff
        Return n.ToString()
    End Function
End Class", "Hex"))
    End Sub

    <Fact>
    Public Sub DateLiteralKeepsItsMonthAndDayOnADayFirstMachine()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB reads dates day first, but a VB date literal is always month/day, so the converted
        ' date must still be January 2, giving "1/2".
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Assert.Equal("1/2", ConvertAndRun("Public Class Dates
    Public Shared Function Run() As String
        Dim d As Date = #1/2/2020#
        Return d.Month & ""/"" & d.Day
    End Function
End Class", "Dates"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ConditionComparingTwoNamesKeepsTheComparison()
        ' A and B are both True, so #If A = B takes its first branch and returns "same".
        Assert.Equal("same", ConvertAndRun("#Const A = True
#Const B = True
Public Class Flags
    Public Shared Function Run() As String
#If A = B Then
        Return ""same""
#Else
        Return ""other""
#End If
    End Function
End Class", "Flags"))
    End Sub

    <Fact>
    Public Sub InStrWithAShortStartAndAProductAfterItCountsAsTheVB()
        ' InStr is 1-based: from 3 in "abcabc" the first "c" is at 3; in b, 1 * 2 binds first, so
        ' 3 + 2 = 5.
        Assert.Equal("3,5", ConvertAndRun("Public Class Finder
    Public Shared Function Run() As String
        Dim s As String = ""abcabc""
        Dim start As Short = 3
        Dim a As Integer = InStr(start, s, ""c"")
        Dim b As Integer = InStr(s, ""c"") + 1 * 2
        Return a & "","" & b
    End Function
End Class", "Finder"))
    End Sub

    <Fact>
    Public Sub LeftWithACountPastTheEndGivesTheWholeString()
        ' Left(s, 5) on a three-character string gives "abc" instead of failing; Left(s, 2) gives
        ' "ab".
        Assert.Equal("abc,ab", ConvertAndRun("Public Class Cutter
    Public Shared Function Run() As String
        Dim s As String = ""abc""
        Return Left(s, 5) & "","" & Left(s, 2)
    End Function
End Class", "Cutter"))
    End Sub

    <Fact>
    Public Sub VariantTypeParameterKeepsItsConstraint()
        ' The In type parameter with its IComparable constraint must still compile; Rank("abc") is
        ' the length 3.
        Assert.Equal("3", ConvertAndRun("Public Interface IRank(Of In T As IComparable)
    Function Rank(ByVal x As T) As Integer
End Interface

Public Class Ranker
    Implements IRank(Of String)

    Public Function Rank(ByVal x As String) As Integer Implements IRank(Of String).Rank
        Return x.Length
    End Function

    Public Shared Function Run() As String
        Dim r As IRank(Of String) = New Ranker
        Return r.Rank(""abc"").ToString()
    End Function
End Class", "Ranker"))
    End Sub

    <Fact>
    Public Sub JoinOnTwoKeysAfterSkipMatchesBothKeys()
        ' Both keys must match: apple (5) and avocado (7) start with "a" and have a length in the
        ' list, while banana and cherry start with other letters.
        Assert.Equal("apple;avocado;", ConvertAndRun("Imports System.Linq

Public Class Joiner
    Public Shared Function Run() As String
        Dim words As String() = {""apple"", ""avocado"", ""banana"", ""cherry""}
        Dim lengths As Integer() = {5, 6, 7}
        Dim q = From w In words Skip 0 Join n In lengths On w.Length Equals n And w.Substring(0, 1) Equals ""a"" Select w
        Dim s As String = """"
        For Each w In q
            s = s & w & "";""
        Next
        Return s
    End Function
End Class", "Joiner"))
    End Sub

    <Fact>
    Public Sub AnInequalityRightAfterAnArgumentCommaStaysAnOperator()
        ' In Eq(1,n<>2), with no blank after the comma, n <> 2 is 3 <> 2, so True.
        Assert.Equal("True", ConvertAndRun("Public Class Checker
    Public Shared Function Eq(ByVal a As Integer, ByVal b As Boolean) As Boolean
        Return b
    End Function

    Public Shared Function Run() As String
        Dim n As Integer = 3
        Dim result As Boolean = Eq(1,n<>2)
        Return result.ToString()
    End Function
End Class", "Checker"))
    End Sub

    <Fact>
    Public Sub AMultiLineStringKeepsItsIndentBackslashAndQuotes()
        ' The literal runs across a line break: the two trailing spaces, the three-space indent of
        ' the next line, the backslash and the doubled quotes must all survive, with CRLF shown as
        ' "|".
        Assert.Equal("a\b ""q""  |   c", ConvertAndRun("Public Class Texts
    Public Shared Function Run() As String
        Dim s As String = ""a\b """"q""""  
   c""
        Return s
    End Function
End Class", "Texts").Replace(vbCrLf, "|"))
    End Sub

    <Fact>
    Public Sub SplitOnCrLfOrALongerDelimiterGivesTheVBPieces()
        ' Splitting "a" & vbCrLf & "b" on vbCrLf gives "a", length 1, and splitting "a, b" on ", "
        ' gives "b" second, so "1:b".
        Assert.Equal("1:b", ConvertAndRun("Public Class Splitter
    Public Shared Function Run() As String
        Dim lines() As String = Split(""a"" & vbCrLf & ""b"", vbCrLf)
        Dim words() As String = Split(""a, b"", "", "")
        Return lines(0).Length & "":"" & words(1)
    End Function
End Class", "Splitter"))
    End Sub

    <Fact>
    Public Sub NothingAndEmptyTestsOfAnElementsMemberRunLikeTheVB()
        ' Name is "n", so the empty test fails and "full" is added; o is set, so " set" follows.
        Assert.Equal("full set", ConvertAndRun("Public Class Item
    Public Name As String
End Class

Public Class Finder
    Public Shared Function Run() As String
        Dim items(1) As Item
        items(0) = New Item
        items(0).Name = ""n""
        Dim o As Object = items(0)
        Dim r As String = """"
        If items(0).Name = """" Then r = r & ""empty"" Else r = r & ""full""
        If Not o Is Nothing Then r = r & "" set""
        Return r
    End Function
End Class", "Finder"))
    End Sub

    <Fact>
    Public Sub AnEscapedBraceInAnInterpolatedStringStaysText()
        ' {{b}} stays the text {b}, while {x} becomes 3.
        Assert.Equal("a {b} 3", ConvertAndRun("Public Class Braces
    Public Shared Function Run() As String
        Dim x As Integer = 3
        Return $""a {{b}} {x}""
    End Function
End Class", "Braces"))
    End Sub

    <Fact>
    Public Sub AConstantThroughAVariableKeepsTheTypesQualifierFromTheFirstDifferingName()
        ' From Shop.Web, the Const Tax read through r must be reached by its type, qualified from
        ' Data, the first name where Shop.Data.Tax.Rates and Shop.Web differ; the result is 7.
        Assert.Equal("7", ConvertAndRun("Namespace Shop
    Namespace Data
        Namespace Tax
            Public Class Rates
                Public Const Tax As Integer = 7
            End Class
        End Namespace
    End Namespace
    Namespace Web
        Public Class Page
            Public Shared Function Run() As String
                Dim r As New Data.Tax.Rates
                Dim n As Integer = r.Tax
                Return n.ToString()
            End Function
        End Class
    End Namespace
End Namespace", "Shop.Web.Page"))
    End Sub

    <Fact>
    Public Sub ADeclaredFunctionWithTypedParametersAndNoAsReturnsObject()
        ' A Declare Function without As gets Object as its return type; Beep is only inspected by
        ' reflection, never called.
        Assert.Equal("Object", ConvertAndRun("Public Class Api
    Declare Function Beep Lib ""kernel32"" (ByVal f As Integer, ByVal d As Integer)

    Public Shared Function Run() As String
        Return GetType(Api).GetMethod(""Beep"").ReturnType.Name
    End Function
End Class", "Api"))
    End Sub

    <Fact>
    Public Sub PostDataCallsAskForTheirOwnQueryOnly()
        ' Binding a TcpListener to port 0 yields a free loopback port, released at once so the
        ' HttpListener can take it.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Using listener As New Net.HttpListener
            listener.Prefixes.Add($"http://127.0.0.1:{port}/")
            listener.Start()
            Dim urls As New List(Of String)
            ' The server task answers exactly three requests and records each raw URL; the list is
            ' read only after Wait shows the task has ended.
            Dim serve = Threading.Tasks.Task.Run(Sub()
                                                     For k As Integer = 1 To 3
                                                         Dim c = listener.GetContext()
                                                         urls.Add(c.Request.RawUrl)
                                                         c.Response.Close()
                                                     Next
                                                 End Sub)
            Dim p As New PostData With {.postCgi = $"http://127.0.0.1:{port}/t"}
            ' Each call must report success; the GETs before and after the POST must carry only
            ' their own query, and every URL must match the listed form exactly.
            Assert.True(p.GetMethod("a=1"))
            Assert.True(p.PostMethod("b=2"))
            Assert.True(p.GetMethod("c=3"))
            ' Allows up to ten seconds for the three requests to arrive.
            Assert.True(serve.Wait(10000))
            Assert.Equal({"/t?a=1", "/t?XX=a&b=2", "/t?c=3"}, urls)
        End Using
    End Sub
End Class
