' Keeps a map from named controls to sample ids and a table of samples that pair VB and C# code,
' and stores both in one delimited file. Load reads the whole file, splits it into rows and then
' into fields, and sorts each row by its field count: two fields make a control entry and four
' make a sample. Save writes the same layout back, controls first and then samples. CodeForControl
' follows a control name to its sample id and returns the code for the requested language, where
' id 0 means no sample.
Imports System.IO

<Serializable()>
Public Class CodeSamples
    ' named controls
    Public Controls As New Dictionary(Of String, Integer)

    ' code samples
    Public Samples As New Dictionary(Of Integer, CodeSample)
  
    ''' <summary>
    ''' Load splits on these characters without escaping, so any name or code text that contains
    ''' either one will be read back with the wrong field count.
    ''' </summary>
    Private Shared ROW_DELIMITER As Char = Chr(234)
    Private Shared COL_DELIMITER As Char = Chr(235)

    Public Class CodeSample
        Public Name As String

        ' vb and c# code
        Public VbCode As String
        Public CSharpCode As String


        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        Public Sub New(ByVal name As String, ByVal vbCode As String, ByVal csCode As String)
            Me.Name = name
            Me.VbCode = vbCode
            Me.CSharpCode = csCode
        End Sub
    End Class

    Public Shared Function Load() As CodeSamples
        Dim cs As New CodeSamples

        Try
            Dim sr As New StreamReader(CodeSamplesFileName)
            Dim codeSamplesText As String = sr.ReadToEnd
            sr.Close()
            Dim rows() As String = Split(codeSamplesText, ROW_DELIMITER)
            For Each row As String In rows
                If row.Trim().Length = 0 Then
                    Continue For
                End If
                Dim flds() As String = Split(row, COL_DELIMITER)
                ' A control row such as name,5 has two fields and a sample row such as
                ' 7,name,vb,cs has four. Any other count is reported and skipped.
                If flds.Length = 2 Then
                    cs.Controls.Add(flds(0), CInt(flds(1)))
                ElseIf flds.Length = 4 Then
                    cs.Samples.Add(CInt(flds(0)), New CodeSample(flds(1), flds(2), flds(3)))
                Else
                    MsgBox("Problem loading code sample line: " & row)
                End If

            Next
            Return cs


        Catch ex As Exception
            ' On any failure, including a missing file, the object is still returned with whatever
            ' rows were added before the error.
            HandleException(ex)
            Return cs
        End Try
    End Function

    Public Sub Save()
        Try
            Dim sw As StreamWriter = New StreamWriter(CodeSamplesFileName)
            For Each controlName As String In Me.Controls.Keys
                sw.Write("{0}{1}{2}{3}", controlName, COL_DELIMITER, Controls.Item(controlName), ROW_DELIMITER)
            Next
            For Each id As Integer In Me.Samples.Keys
                sw.Write("{0}{1}{2}{1}{3}{1}{4}{5}", id, COL_DELIMITER, Samples(id).Name, Samples(id).VbCode, Samples(id).CSharpCode, ROW_DELIMITER)
            Next
            sw.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Shared Function CodeSamplesFileName() As String
        Return ApplicationStartupPath() & "codesamples.dat"
    End Function


    ''' <summary>
    ''' With no samples, or only negative ids, the result stays 0.
    ''' </summary>
    Public Function MaxSampleId() As Integer
        Dim maxId As Integer = 0
        For Each id As Integer In Me.Samples.Keys
            If id > maxId Then
                maxId = id
            End If
        Next
        Return maxId

    End Function
    Public Function IdForName(ByVal name As String) As Integer
        For Each id As Integer In Me.Samples.Keys
            If Samples(id).Name = name Then
                Return id
            End If
        Next

        ' 0 means no sample has that name. If several samples share the name, the first one the
        ' loop finds wins.
        Return 0
    End Function
    Public Enum Language
        VB
        CSharp
    End Enum
    Public Function CodeForControl(ByVal controlName As String, ByVal language As Language) As String
        If Not Controls.ContainsKey(controlName) Then Return ""

        Dim csId As Integer = Controls.Item(controlName)
        ' Id 0 marks a control with no sample. A nonzero id that is not in Samples throws
        ' KeyNotFoundException on the lookups below.
        If csId = 0 Then Return ""

        Select Case language
            Case CodeSamples.Language.VB
                Return Me.Samples(csId).VbCode

            Case CodeSamples.Language.CSharp
                    Return Me.Samples(csId).CSharpCode


            Case Else
                Return ""
        End Select
    End Function
End Class
