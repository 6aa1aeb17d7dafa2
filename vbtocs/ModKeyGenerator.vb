''' <summary>
''' Validates 25-character product keys with a checksum. GetCode sums the character codes of a key
''' once dashes and spaces are removed, wrapping the running total back by 1000 whenever it passes
''' 1000. CheckKey compares that sum with code or, optionally, oldCode. The four-argument CheckKey
''' also sorts a key into a new or old style by reading a type letter and six scattered date
''' characters. PopulateCharsDict builds lookup tables from chars, while GenerateChar and FormatKey
''' supply random symbols and the five dashed groups of five used for display.
''' </summary>
Module ModKeyGenerator
    Public code As Integer = 481
    Public oldCode As Integer = 888

    ''' <summary>
    ''' The alphabet has thirty-five symbols, the digits followed by the letters without O, so
    ''' GenerateChar's index range of 0 to 34 covers every one of them.
    ''' </summary>
    Public chars As String() = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
    Private maxNameLen As Integer = 0
    Private charsDict As New Dictionary(Of String, Integer)
    Private ascDict As New Dictionary(Of Integer, Integer)
    Public Function CurrentDate() As String
        Return Right("0" + Now.Month.ToString, 2) + Right("0" + Now.Day.ToString, 2) + Right(Now.Year.ToString, 2)
    End Function
    
    Private Sub PopulateCharsDict()
        ' The early return means repeated calls do nothing more. If a symbol appears twice, its
        ' first index is kept.
        If charsDict.Count > 0 Then Return

        Dim lb As Integer = LBound(chars)
        Dim ub As Integer = UBound(chars)
        For i As Integer = lb To ub
            Dim c As String = chars(i)
            If Not charsDict.ContainsKey(c) Then
                charsDict.Add(c, i)
            End If
            If Not ascDict.ContainsKey(Asc(c)) Then
                ascDict.Add(Asc(c), i)
            End If
        Next
    End Sub

    Private Function FormatKey(ByVal key As String) As String
        ' Mid returns empty text past the end of the string, so a key shorter than 25 characters
        ' still comes out with four dashes.
        Return Mid(key, 1, 5) + "-" + Mid(key, 6, 5) + "-" + Mid(key, 11, 5) + "-" + Mid(key, 16, 5) + "-" + Mid(key, 21, 5)
    End Function

    Private Function IndexOfChar(ByVal c As Char) As Integer
        ' This throws if c is not in chars, or if PopulateCharsDict has not run yet.
        Dim i As Integer = charsDict(c.ToString)
        Return i
    End Function

    Public Function GenerateChar() As String
        Dim x As Integer = Int(Rnd() * 35)
        Return chars(x)
    End Function

    Public Function CheckKey(ByVal key As String, Optional ByVal checkOldCode As Boolean = False) As Boolean
        Dim keyCode As Long = GetCode(key)
        If keyCode = code Then
            Return True
        ElseIf checkOldCode AndAlso keyCode = oldCode Then
            Return True
        End If
        Return False
    End Function

    Public Function CheckKey(ByVal key As String, ByRef style As String, ByRef type As String, ByRef dtStr As String) As Boolean
        key = key.Trim.ToUpper
        key = Replace(key, "-", "")
        ' Only 25-character keys beginning with P are checked. Anything else fails here.
        If key.Length = 25 AndAlso Left(key, 1) = "P" Then
            type = Mid(key, 4, 1)
            ' The six date characters come from positions 7, 10, 14, 19, 22 and 24 of the key
            ' after its dashes are removed.
            dtStr = Mid(key, 7, 1) + Mid(key, 10, 1) + Mid(key, 14, 1) + Mid(key, 19, 1) + Mid(key, 22, 1) + Mid(key, 24, 1)
            Dim isDt As Boolean = False
            Try
                Dim dt As Date = Date.ParseExact(dtStr, "mmddyy", System.Globalization.CultureInfo.InvariantCulture)
                isDt = True
            Catch ex As Exception
            End Try
            ' A key with no parsable date, or with a type other than R, U or S, is treated as old
            ' style. Such a key is also accepted when its checksum matches oldCode.
            If Not isDt OrElse (type <> "R" AndAlso type <> "U" AndAlso type <> "S") Then
                style = "Old"
                type = ""
                dtStr = ""
                If CheckKey(key, True) Then Return True
            Else
                style = "New"
                If CheckKey(key) Then Return True
            End If
        End If
        Return False
    End Function

    Public Function GetCode(ByVal key As String) As Integer
        Dim i As Long = 0
        Dim tempKey As String = Replace(key, "-", "")
        tempKey = Replace(tempKey, " ", "")
        For j As Integer = 0 To tempKey.Length - 1
            Dim c As Char = tempKey.Chars(j)
            i += Asc(c)
            ' This keeps the running total at 1000 or below. For example, a total of 980 plus Z
            ' (90) gives 1070, which wraps to 70, while "AB" simply sums to 65 plus 66, which is
            ' 131.
            If i > 1000 Then i -= 1000
        Next
        Return i
    End Function

End Module
