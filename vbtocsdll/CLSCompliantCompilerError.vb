''' <summary>
''' Base for fixers of C# compiler errors about CLS compliance, which clear the error either by
''' switching the project's assembly-level CLSCompliant(True) attribute to false or by inserting an
''' attribute into the offending line. FixLine tries the assembly route first. Only if that finds
''' nothing does it look at namespace statements and at lines that already carry
''' CLSCompliant(false). Otherwise it splices the attribute in at the position
''' InsertAttributePosition finds. Subclasses supply the attribute text and the conversion-note
''' type, may suppress the note, and the inherited Fixed flag records whether anything changed.
''' </summary>
Public MustInherit Class CLSCompliantCompilerError
Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected MustOverride Function ConversionNoteType() As ModConversionNoteType.ConversionNoteType

    Protected MustOverride Function Attribute() As String

    Protected Overridable Function ShouldInsertConversionNote() As Boolean
        Return True
    End Function

    Public Overrides Function FixLine() As String
        ' The assembly-wide change is tried first; when it succeeds Fixed is already set and the
        ' line text is handed back through the base class untouched.
        If Me.MarkAssemblyNonCLSCompliant() Then
            Return MyBase.FixLine
        End If
        ' An attribute cannot be placed on a namespace statement, so here only the assembly route
        ' is possible; if that fails the error is marked unfixed.
        If Not (TargetLine Is Nothing) AndAlso TargetLine.IsNamespaceStatement Then
            If Me.MarkAssemblyNonCLSCompliant Then
                Return MyBase.FixLine
            End If
            Fixed = False
            Return MyBase.FixLine
        End If

        ' A line that already says CLSCompliant(false) gets no second attribute.
        If ModCommon.SearchTargetLineFor(Me.LineText, "CLSCompliant(false)") > 0 Then
            Return MyBase.FixLine
        End If

        Dim attr As String = Me.Attribute
        Dim insertPos As Integer = Me.InsertAttributePosition
        Dim result As String = ""
        ' A position of 0 puts the attribute at the very start, e.g. "[Obsolete] void F()" has
        ' balanced brackets, InsertAttributePosition gives 0, and the result is "[attr][Obsolete]
        ' void F()".
        If insertPos = 0 Then
            result = "[" & attr & "]" & Me.LineText
        Else
            ' Mid is 1-based, so Mid(..., insertPos + 1) resumes at the 0-based index insertPos;
            ' nothing is appended when the split falls at the end of the line.
            result = Left(Me.LineText, insertPos) & "[" & attr & "]"
            If Me.LineText.Length > insertPos Then result = result & Mid(Me.LineText, insertPos + 1)
        End If
        Fixed = True
        If Me.ShouldInsertConversionNote Then MyBase.InsertConversionNote(Me.ConversionNoteType)
        Return result
    End Function

    ''' <summary>
    ''' Looks for the exact line &lt;Assembly: CLSCompliant(True)&gt; in the file keyed
    ''' ASSEMBLYINFO.VB and flags it to be reconverted as false; an exception goes to
    ''' HandleException and counts as not found.
    ''' </summary>
    Private Function MarkAssemblyNonCLSCompliant() As Boolean
        Try
            If Project.VbFiles.ContainsKey("ASSEMBLYINFO.VB") Then
                Dim vbf As VBFile = CType(Project.VbFiles.Item("ASSEMBLYINFO.VB"), VBFile)
                For Each t As LogicalLine In vbf.LogicalLines.Contents
                    If t.IsAttributeLine AndAlso t.Text = "<Assembly: CLSCompliant(True)>" Then
                        CType(t, AttributeLine).SetClsCompliantFalse = True
                        t.ReconvertLogicalLine()
                        Fixed = True
                        Return True
                    End If
                Next t
            End If
            Return False
        Catch ex As Exception
            Call HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans LineText left to right and returns the index just after the chosen ], or 0; characters
    ''' inside double-quoted strings do not count as brackets.
    ''' </summary>
    Private Function InsertAttributePosition() As Integer
        Dim bracketCount As Integer = 0
        Dim squareBracketCount As Integer = 0
        Dim curlyBracketCount As Integer = 0

        ' *** Skip past any existing attributes
        Dim inString As Boolean = False
        Dim i As Integer
        Dim sLine As String = Me.LineText
        For i = 0 To sLine.Length - 1
            Select Case sLine(i)
                Case Chr(34)
                    inString = Not inString
                Case "\"c
                    If inString Then
                        ' Skips the character after a backslash inside a string, so an escaped
                        ' quote does not toggle inString.
                        i += 1
                    End If
                Case "("c 'Chr(40) = "("
                    If Not inString Then
                        bracketCount += 1
                    End If
                Case ")"c 'Chr(41) = ")"
                    If Not inString Then
                        bracketCount -= 1
                    End If
                Case "["c 'Chr(91) = "["
                    If Not inString Then
                        squareBracketCount += 1
                    End If
                Case "]"c 'Chr(93) = "]"
                    If Not inString Then
                        squareBracketCount -= 1
                        ' Only a ] with no earlier matching [, met while no round or curly bracket
                        ' is open, gives the position, e.g. "x] void F()" returns 2.
                        If squareBracketCount < 0 AndAlso bracketCount <= 0 AndAlso curlyBracketCount <= 0 Then
                            Return i + 1
                        End If
                    End If
                Case "{"c 'Chr(123) = "{"
                    If Not inString Then
                        curlyBracketCount += 1
                    End If
                Case "}"c 'Chr(125) = "}"
                    If Not inString Then
                        curlyBracketCount -= 1
                        ' An unmatched } ends the scan and 0 is returned.
                        If curlyBracketCount < 0 Then
                            Exit For
                        End If
                    End If
                Case Else
            End Select
        Next i
        Return 0
    End Function

End Class
