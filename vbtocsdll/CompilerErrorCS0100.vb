Option Strict Off
Option Explicit On

Public NotInheritable Class CompilerErrorCS0100

    Inherits CompilerErrorCommentOutLine

    ''' <summary>
    ''' Construct the comment out lines error
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Construct the comment out lines error
    ''' </summary>
    ''' <param name="ce">the compiler error</param>
    ''' <param name="project">VB Project</param>
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Rename the parameter where the error occurs.
    ''' </summary>
    ''' <returns>The fixed line text</returns>
    Public Overrides Function FixLine() As String

        ' The line is split at the error column. The text after it must begin with the duplicate
        ' parameter name for the rename to splice correctly.
        Dim lineBefore = LineBeforeColumn()
        Dim lineAfter = LineAfterColumn()

        ' Get the parameter name
        Dim parameterName As String = ErrorTextWord(3)

        ' If the line does not start with parameterName it's an error in the regex matching
        '   which we'll just ignore for now
        If Not lineAfter Like parameterName & "*" Then
            ShouldntGetHere()
            ' On a mismatch the base handler takes the line and the error is not recorded as
            ' fixed.
            Fixed = False
            Return MyBase.FixLine()
        End If

        ' Build the new name
        Dim newName = RenameParameter(parameterName)

        ' Let the programmer know the change and why
        Dim conversionnote = "// VBConversions Note: Parameter " & parameterName & " renamed to " &
                newName & ". Parameter names must be unique to avoid a C# compiler error CS0100."

        ' Fix up the parameter name and the rest of the line
        Dim newText = conversionnote & vbNewLine & lineBefore & newName & Mid(lineAfter, parameterName.Length + 1)

        ' Record the fix
        FixMethod = ModFixMethod.FixMethod.CS0100_Rename_Parameter
        Fixed = True

        ' Insert Conversion Note
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_Parameter_Renamed)

        ' The returned text is two lines: the conversion note, then the original line with only
        ' the name at the error column replaced.
        Return newText

    End Function

    ''' <summary>
    ''' Build a new parameter name
    ''' </summary>
    ''' <param name="parameterName">The old parameter name</param>
    ''' <returns>The new parameter name</returns>
    Private Function RenameParameter(parameterName As String) As String

        Dim lastLetter As String = Right(parameterName, 1)
        Dim testParameter As String

        ' Add a digit to the end of the parameter name, or increment the digit that's there
        Do
            ' Each candidate is checked against the whole line as a case-insensitive substring, so
            ' a match inside any longer name also forces another try.
            If IsDigit(lastLetter) Then
                ' A trailing digit is bumped in place, so "value1" becomes "value2", and "value9"
                ' becomes "value10".
                lastLetter = CStr(CInt(lastLetter) + 1)
                testParameter = Left(parameterName, parameterName.Length - 1) & lastLetter
            Else
                ' Add a "1" at the end
                lastLetter = "1"
                testParameter = parameterName & lastLetter
                ' Storing the suffixed name lets the next pass increment its "1" rather than
                ' append another digit.
                parameterName = testParameter
            End If
            ' Check that we didn't duplicate one that's already there
            ' Repeat until we have a unique name
        Loop While InStr(LineText.ToUpper, testParameter.ToUpper, CompareMethod.Binary)

        Return testParameter

    End Function

    ''' <summary>
    ''' Return the duplicately defined reference (usually a sub in the same class)
    ''' </summary>
    ''' <returns>The duplicately defined reference word</returns>
    Private Function ReferenceName() As String
        Return ErrorTextWord(0)
    End Function

    ''' <summary>
    ''' The return the official error number
    ''' </summary>
    ''' <returns>the Official Error Number</returns>
    Public Overrides Function ErrorNumber() As String
        Return "CS0100"
    End Function

End Class
