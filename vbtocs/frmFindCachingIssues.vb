''' <summary>
''' Finds which cached conversion entries cause compiler errors by reconverting the project under
''' different cache contents. Load keeps copies of the three shared caches, and the first activation
''' runs a staged search. It confirms the errors, empties every cache to prove they are cache
''' related, then restores each cache in turn and halves it until one entry remains. Every step runs
''' a full conversion through ConversionSucceeded, and the copies are put back at the end.
''' </summary>
Public Class frmFindCachingIssues
    Public ProjectId As Integer
    Public FileName As String
    Public FileNameWithoutDirectory As String
    ''' <summary>
    ''' Copies taken at load time, so every stage can start again from the same cache contents.
    ''' </summary>
    Private originalTermDict As Dictionary(Of String, String)
    Private originalIrtDict As Dictionary(Of String, String)
    Private originalLlDict As Dictionary(Of String, String)
    ''' <summary>
    ''' Makes the search run once, on the first activation, after the form is already on screen.
    ''' </summary>
    Private firstActivated As Boolean = True

    Private Sub FrmFindCachingIssues_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Find Caching Issues for " + FileNameWithoutDirectory + " - Project Id " + CStr(ProjectId)

        originalTermDict = New Dictionary(Of String, String)(ModTermDict.TermDict)
        originalIrtDict = New Dictionary(Of String, String)(ModIdentifierReferenceTokenDict.IrtDict)
        originalLlDict = New Dictionary(Of String, String)(ModLogicalLineDict.LlDict)
    End Sub

    Private Sub frmFindCachingIssues_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If firstActivated Then
            firstActivated = False
            ' Runs from Activated rather than Load so the window and its log are visible while the
            ' conversions run.
            FindCachingIssues()
        End If
    End Sub

    Private Sub FindCachingIssues()
        If ConversionSucceeded() Then
            LogMessage("No compiler errors found")
            Exit Sub
        Else
            ' The conversion failed
            ' Clear the caches and verify that the failure doesn't occur. If that's the case, then the failure must
            ' be a caching problem. If it doesn't fail, then the problem must be from the initial pass that
            ' reads each source file
            LogMessage("Verified original compiler errors")
        End If

        ModTermDict.TermDict = New Dictionary(Of String, String)
        ModIdentifierReferenceTokenDict.IrtDict = New Dictionary(Of String, String)
        ModLogicalLineDict.LlDict = New Dictionary(Of String, String)

        ' Verify the conversion now succeeds 
        If ConversionSucceeded() Then
            LogMessage("Verified caching problem")
        Else
            LogMessage("Compiler errors not caching related")
            Exit Sub
        End If

        ' Reset the term dictionary
        ModTermDict.TermDict = New Dictionary(Of String, String)(originalTermDict)
        Dim suspectTerms As New List(Of String)
        If ConversionSucceeded() Then
            LogMessage("Term dict is good")
        Else
            LogMessage("Finding term dict errors")
            suspectTerms = FindCachingIssues(ModTermDict.TermDict)
            If suspectTerms.Count > 0 Then
                For Each term In suspectTerms
                    txtTerm.Text += term + vbCrLf
                Next term
            End If
        End If

        ' The identifier reference token cache is tested only when no term was blamed, with the
        ' term cache still at its original contents.
        If suspectTerms.Count = 0 Then
            ' Reset the irt dictionary
            ModIdentifierReferenceTokenDict.IrtDict = New Dictionary(Of String, String)(originalIrtDict)
            Dim suspectIrt As New List(Of String)
            If ConversionSucceeded() Then
                LogMessage("Irt dict is good")
            Else
                LogMessage("Finding irt dict errors")
                suspectIrt = FindCachingIssues(ModIdentifierReferenceTokenDict.IrtDict)
                If suspectIrt.Count > 0 Then
                    For Each irt In suspectIrt
                        txtIrt.Text += irt + vbCrLf
                    Next irt
                End If
            End If

            If suspectIrt.Count = 0 Then
                ' Reset the logical line dictionary
                ModLogicalLineDict.LlDict = New Dictionary(Of String, String)(originalLlDict)
                If ConversionSucceeded() Then
                    LogMessage("Logical line dict is good")
                Else
                    LogMessage("Finding logicalline dict errors")
                    Dim suspectLogicalLines = FindCachingIssues(ModLogicalLineDict.LlDict)
                    If suspectLogicalLines.Count > 0 Then
                        For Each logicalLine In suspectLogicalLines
                            txtLogicalLine.Text += logicalLine + vbCrLf
                        Next logicalLine
                    End If
                End If
            End If
        End If

        ' Restore the original caches
        ModTermDict.TermDict = New Dictionary(Of String, String)(originalTermDict)
        ModIdentifierReferenceTokenDict.IrtDict = New Dictionary(Of String, String)(originalIrtDict)
        ModLogicalLineDict.LlDict = New Dictionary(Of String, String)(originalLlDict)
    End Sub

    ''' <summary>
    ''' Searches by halving: it keeps the half that still makes the conversion fail. Eight entries
    ''' become 4, then 2, then 1, which takes three conversions. Because dict is ByRef, each new
    ''' assignment replaces the caller's dictionary.
    ''' </summary>
    Private Function FindCachingIssues(ByRef dict As Dictionary(Of String, String)) As List(Of String)
        ' Copies the starting contents before dict is reassigned.
        Dim workDict = New Dictionary(Of String, String)(dict)
        Dim dict1 As Dictionary(Of String, String) = Nothing
        Dim dict2 As Dictionary(Of String, String) = Nothing
        Do While True
            If dict.Count = 1 Then
                Dim lst = New List(Of String)
                For Each key In dict.Keys
                    lst.Add(key)
                Next key
                Return lst
            Else
                Call SplitDict(dict, dict1, dict2)
                dict = New Dictionary(Of String, String)(dict1)
                ' If the first half alone converts cleanly, the faulty entry must be in the second
                ' half.
                If ConversionSucceeded() Then
                    LogMessage("Eliminated " + CStr(dict1.Count) + " entries")
                    dict = New Dictionary(Of String, String)(dict2)
                Else
                    LogMessage("Eliminated " + CStr(dict2.Count) + " entries")
                    dict = New Dictionary(Of String, String)(dict1)
                End If
            End If
        Loop
    End Function

    ''' <summary>
    ''' Gives keys to the two halves in turn, by enumeration order. Five keys give dict1 the first,
    ''' third and fifth keys and give dict2 the other two.
    ''' </summary>
    Private Sub SplitDict(dict As Dictionary(Of String, String), ByRef dict1 As Dictionary(Of String, String), ByRef dict2 As Dictionary(Of String, String))
        dict1 = New Dictionary(Of String, String)
        dict2 = New Dictionary(Of String, String)
        Dim index As Integer = 0
        For Each key In dict.Keys
            If index = 0 Then
                dict1.Add(key, dict.Item(key))
                index = 1
            Else
                dict2.Add(key, dict.Item(key))
                index = 0
            End If
        Next key
    End Sub

    Private Sub LogMessage(ByVal msg As String)
        txtLog.Text += msg + vbCrLf
        ' Moves the caret to the end of the text so the newest line can be seen.
        txtLog.SelectionStart = txtLog.Text.Length + 1
        Call Status(msg)
    End Sub

    Private Sub Status(ByVal msg As String)
        ToolStripStatusLabel1.Text = msg
        ' Lets the label repaint while the long conversions block the UI thread.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Converts the whole project again with whatever the caches hold now. The result counts as
    ''' success only when there are no compiler errors.
    ''' </summary>
    Private Function ConversionSucceeded() As Boolean
        Dim vbProject As VBProjectFile = Nothing
        ConvertProject(ProjectId, vbProject)
        If vbProject.NbrCompilerErrors = 0 Then
            Return True
        End If
        Return False
    End Function
End Class
