Public NotInheritable Class CompilerResults
    Inherits VBConverterObject

    Private m_CompilerResults As System.CodeDom.Compiler.CompilerResults
    Private m_CompilerErrors As CompilerErrorCollection
    Private m_Project As VBProjectFile

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Wraps CodeDom results. Errors flagged ShouldIgnore are dropped.
    ''' </summary>
    Public Sub New(ByVal compilerResults As System.CodeDom.Compiler.CompilerResults, ByVal project As VBProjectFile, ByVal defaultCompilerErrorClass As System.Type)
        Me.New()
        SourceResults = compilerResults
        Me.Project = project
        Dim ce As System.CodeDom.Compiler.CompilerError
        Dim cea As CompilerErrorAbstract
        For Each ce In SourceResults.Errors
            cea = CompilerErrorAbstract.CreateCompilerErrorClass(ce, project, defaultCompilerErrorClass)
            If Not cea.ShouldIgnore Then
                CompilerErrors.Add(cea)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Parses a results file written by a command-line compiler or a build (one output line per
    ''' line). A missing file gives no errors.
    ''' </summary>
    Public Sub New(ByVal fileName As String, ByVal project As VBProjectFile, ByVal compiler As LanguageCompilerAbstract)
        Me.New(ReadResultsFile(fileName), project, compiler)
    End Sub
    Private Shared Function ReadResultsFile(ByVal fileName As String) As ArrayList
        Dim lines As New ArrayList
        If fileName <> "" AndAlso IO.File.Exists(fileName) Then
            lines.AddRange(IO.File.ReadAllLines(fileName))
        End If
        Return lines
    End Function
    ''' <summary>
    ''' Parses raw build output text into error objects, one candidate per string.
    ''' </summary>
    Public Sub New(ByVal errorStrings As ArrayList, ByVal project As VBProjectFile, ByVal compiler As LanguageCompilerAbstract)
        Me.New()
        Me.Project = project
        Dim s As String
        CompilerErrors = New CompilerErrorCollection

        Dim filename As String
        Dim line As Integer
        Dim column As Integer
        Dim End_OfLine As Integer
        Dim End_OfMsgHead As Integer
        Dim errorNum As String
        Dim msgHead As String
        Dim msgTail As String
        Dim lb As String
        Dim cea As CompilerErrorAbstract
        For Each s In errorStrings
            s = Replace(s, vbNullChar, "")

            ' A leading "1>" prefix is removed before parsing.
            If s Like "1>*" AndAlso s.Length > 2 Then
                s = Mid(s, 3)
            End If

            ' Skips blank lines, build banners, progress messages and warnings, so only errors are
            ' kept.
            If Not s Is Nothing _
                 AndAlso InStr(s, "-- Build started:") <= 0 _
                 AndAlso s.Trim.Length <> 0 _
                 AndAlso InStr(s, "-- Rebuild ") <= 0 _
                 AndAlso s <> "Preparing resources..." _
                 AndAlso s <> "Updating references..." _
                 AndAlso s <> "Performing main compilation..." _
                 AndAlso InStr(s, "): warning ") <= 0 Then

                filename = ""
                errorNum = ""
                msgHead = ""
                msgTail = ""
                ' For "Form1.cs(12,5): error CS0103: The name 'x' does not exist" with extension
                ' "cs", the match is at 6. That gives filename "Form1.cs", and s becomes "12,5):
                ' error CS0103: ...".
                End_OfLine = InStr(s, "." & compiler.FileExtension & "(")
                If End_OfLine > 0 Then
                    filename = Left(s, End_OfLine + compiler.FileExtension.Length)

                    s = Mid(s, filename.Length + 2)
                    ' vbc writes "file.vb(3) : error ...", csc "file.cs(3,10): error ...".
                    s = Replace(s, ") : ", "): ", 1, 1)

                    End_OfLine = InStr(s, "):")

                    If End_OfLine > 0 Then
                        Dim sa As String()
                        sa = Left(s, End_OfLine - 1).Split(",")
                        If sa.Length > 0 Then
                            ' Line and column are not reset for each string, so a non-numeric part
                            ' keeps the earlier value.
                            If IsNumeric(sa(0)) Then
                                line = CInt(sa(0))
                            End If
                            If sa.Length > 1 Then
                                If IsNumeric(sa(1)) Then
                                    column = CInt(sa(1))
                                End If
                            End If
                        End If
                    End If
                    If End_OfLine > 0 Then
                        msgHead = Mid(s, End_OfLine + 2)
                    Else
                        msgHead = s
                    End If

                    End_OfMsgHead = InStr(msgHead, ":")
                    If End_OfMsgHead > 0 Then

                        Dim msgPieces As String()
                        ' " error CS0103: The..." splits into "error", "CS0103:", and so on. The
                        ' second piece without its colon is the error number.
                        msgPieces = msgHead.Trim.Split(" ")
                        If UBound(msgPieces) > 0 Then
                            errorNum = Replace(msgPieces(1), ":", "")
                        End If

                        ' The offset skips "):", " error ", the code and ": ". In the example, 5 +
                        ' 6 + 11 = 22, which is where "The name..." starts.
                        msgTail = Mid(s, End_OfLine + Len(errorNum) + 11).Trim
                    End If
                    ' Output that names a source file but has no error code is skipped.
                    If errorNum = "" Then
                        Continue For
                    End If
                Else
                    ' something like this:
                    ' Command line error CS0006: Metadata file 'C:\Development\lornerex\lornerex\bin\lornerex.dll' could not be found
                    ' csc and mcs also write errors without a file as "error CS2001: ...".
                    End_OfLine = InStr(s, "Command line error")
                    If End_OfLine > 0 OrElse s Like "error *" OrElse s Like "fatal error *" Then
                        lb = If(End_OfLine > 0, Mid(s, End_OfLine + 19), Mid(s, InStr(s, "error ") + 6))
                        errorNum = Replace(Split(lb, " ")(0).Trim, ":", "")
                        End_OfLine = InStr(lb, ":")
                        msgTail = Mid(lb, End_OfLine + 1).Trim
                    Else
                        ' Output that matches neither the file form nor the command-line form is
                        ' skipped.
                        Continue For
                    End If
                End If

                ' Command-line errors reach here with an empty file name.
                cea = CompilerErrorAbstract.CreateCompilerErrorClass(New System.CodeDom.Compiler.CompilerError(filename, line, column, errorNum, msgTail), project, compiler.DefaultCompilerErrorClass)
                If Not cea.ShouldIgnore Then
                    CompilerErrors.Add(cea)
                End If

            End If
        Next

    End Sub


    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property
    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            ' Created on first access, so this never returns Nothing.
            If IsNothing(m_CompilerErrors) Then
                m_CompilerErrors = New CompilerErrorCollection
            End If
            Return m_CompilerErrors
        End Get
        Set(ByVal Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property
    Private Property SourceResults() As System.CodeDom.Compiler.CompilerResults
        Get
            Return m_CompilerResults
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerResults)
            m_CompilerResults = Value
        End Set
    End Property
    Public Function NumberErrors() As Integer
        Return CompilerErrors.NumberErrors
    End Function
    Public Function NumberWarnings() As Integer
        Return CompilerErrors.NumberWarnings
    End Function

    Public Function Signature() As Integer
        Dim r As Integer
        Dim mult As Integer
        Dim unprocessed As Integer
        Dim withColumn As Integer

        r = 0
        mult = 1
        unprocessed = 1
        Dim cea As CompilerErrorAbstract
        For Each cea In CompilerErrors.Contents
            withColumn = mult * (cea.CompilerError.Column + (2 * cea.CompilerError.Line) + (3 * ExtractNumber(cea.CompilerError.ErrorNumber)))
            Try
                r = r + (withColumn * unprocessed)
            Catch ex As OverflowException
                unprocessed = unprocessed * -1
                r = r + (withColumn * unprocessed)
            End Try
            mult = mult + 2
        Next

        Return r
    End Function
    Private Function ExtractNumber(ByVal s As String) As Integer

        Try
            Dim num As String

            num = ""
            ' Keeps only the digits, so "CS0103" becomes "0103", which is 103. A code with no
            ' digits makes CInt throw, which returns 0 after HandleException.
            For i As Integer = 1 To s.Length
                If IsNumeric(Mid(s, i, 1)) Then
                    num = num & Mid(s, i, 1)
                End If
            Next
            Return CInt(num)
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return 0
    End Function
End Class
