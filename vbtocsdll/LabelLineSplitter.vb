Option Explicit On 

Imports System
Imports System.Collections
Imports System.IO
Imports Microsoft.Win32
Imports System.Diagnostics
Imports System.Windows.Forms

''' <summary>
''' Splits a line of the form "label: statement" into the label and the rest.
''' </summary>
Public NotInheritable Class LabelLineSplitter
    Inherits LineSplitter
    
    
    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub
    
    Protected Overrides Function SplitLine(ByVal s As String, ByVal nextLine As String) As ArrayList
        Dim splitLines As New ArrayList
        Dim s2 As String = StripWhitespace(s)
        ' Blank lines and comment lines are passed through unsplit.
        If s2.Length = 0 OrElse Mid(s2, 1, 1) = "'" OrElse s2.Length > 3 AndAlso Left(s2, 4).ToUpper() = "REM " Then
            splitLines.Add(s)
            Return splitLines
        End If
        Dim colonPos As Integer = SearchTargetLineFor(s2, ":")
        ' A colon position below 2 leaves no room for a label name, so the line stays whole.
        If colonPos < 2 Then
            splitLines.Add(s)
            Return splitLines
        End If
        Dim firstword As String = Left(s2, colonPos)

        'Idea is that a spaces before the colon means a line with a false 1st colon finding,
        'like the single caluse in a multiple line if block TestCase03907.  
        'Note that lines like TestCase03653 are tested for later.
        If InStr(firstword, " ") > 0 Then
            splitLines.Add(s)
            Return splitLines
        End If

        ' A tab before the colon is treated the same as a space.
        If InStr(firstword, vbTab) > 0 Then
            splitLines.Add(s)
            Return splitLines
        End If


        'if string been detected as a label line has the case <label>:
        'return the line 'as is' and process it like a standard line
        If firstword.Length = s2.Length Then
            splitLines.Add(s)
            Return splitLines
        End If


        If InStr(firstword, "<") > 0 Then
            splitLines.Add(s)
            Return splitLines
        End If

        ' Parses the line into a separate VBFile only to test whether its first logical line is a
        ' label line.
        Dim file = New VBFile
        Dim pl = New PhysicalLine(s, 0, file, New ArrayList, True)
        pl.Parse(False)

        Dim l = DirectCast(file.LogicalLines.Contents(0), LogicalLine)

        SetInEnumOff()

        If l.IsLabelLine Then

            colonPos = SearchTargetLineFor(s, ":")

            If colonPos >= 2 Then
                Dim pos = l.Tokens.IndexOfFirstTokenType(GetType(ThenToken), -1)
                Dim beforeThen As String = ""
                For ii As Integer = 0 To pos
                    beforeThen &= l.Tokens.Contents(ii).ToVB & " "
                Next


                ' With the colon at position 6 of "Retry: x = 1", this gives "Retry:" and then " x
                ' = 1".
                splitLines.Add(Trim(Left(s, colonPos)))


                    ' When the colon is the last character, only the label is returned.
                    If s.Length > colonPos Then splitLines.Add(Mid(s, colonPos + 1))
                    Return splitLines

            End If

        End If


        splitLines.Add(s)


        Return splitLines

    End Function

  
  
End Class
