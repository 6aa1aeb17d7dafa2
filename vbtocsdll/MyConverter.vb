' Rewrites references through VB's My namespace, given as a list of terms such as
' My.Computer.FileSystem.X, into C# expressions that reach the same objects directly. Convert
' chooses a replacement from the second term, writes a constructor call or qualified name, and
' appends the remaining terms with ConcatenateTerms. Unrecognised forms, and any exception, fall
' back to all the terms joined unchanged.
Option Strict Off
Option Explicit On


Public Class MyConverter
    Inherits VBConverterObject

    ''' <summary>
    ''' Term 1 chooses the branch, and a single term is returned as it is. For example,
    ''' My.Settings.Timeout becomes "My.Settings.Default" followed by the text ConcatenateTerms(2)
    ''' produces for Timeout.
    ''' </summary>
    Shared Function Convert(ByVal tc As TermCollection) As String
        Try
            If tc.ContentsCount = 1 Then Return tc.Term(0).Term
            Select Case tc.Term(1).TermUpper
                Case "APPLICATION"
                    ' Windows projects get WindowsFormsApplicationBase; all other projects get
                    ' ConsoleApplicationBase.
                    If tc.FirstTerm().Token.Project.IsWindowsProject() Then
                        Return "(new Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase())" & tc.ConcatenateTerms(2)
                    End If
                    Return "(new Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase())" & tc.ConcatenateTerms(2)

                Case "COMPUTER"
                    ' Audio and FileSystem consume term 2 and append from term 3, and FileSystem
                    ' is reached through ServerComputer. Any other member keeps term 2 by
                    ' appending from index 2 after a new Computer.
                    Select Case tc.Term(2).TermUpper
                        Case "AUDIO"
                            Return "(new Microsoft.VisualBasic.Devices.Audio())" & tc.ConcatenateTerms(3)
                        Case "FILESYSTEM"
                            Return "(new Microsoft.VisualBasic.Devices.ServerComputer()).FileSystem" & tc.ConcatenateTerms(3)
                        Case Else
                            Return "(new Microsoft.VisualBasic.Devices.Computer())" & tc.ConcatenateTerms(2)
                    End Select

                Case "MYPROJECT"
                    Select Case tc.Term(2).TermUpper
                        Case "FORMS"
                            ' My.MyProject.Forms.X becomes "X.Default" followed by the rest; other
                            ' MyProject members fall through to the unchanged text.
                            Return tc.Term(3).Term & ".Default" & tc.ConcatenateTerms(4)
                    End Select

                Case "FORMS"
                    ' My.Forms.X drops the prefix and keeps X and whatever follows it.
                    Return tc.ConcatenateTerms(2)
                Case "RESOURCES"
                    'if we are in the same namespace as the resource file, we don't append my.resources prefix
                    If Not tc.FirstTerm().Token.LogicalLine().IsNamespaceLine() Then
                        ' First choice: if the last term resolved to an identifier whose fully
                        ' qualified name contains "My.", the name from that point on is used with
                        ' a global:: prefix. For example, "Root.My.Resources.Icon" gives
                        ' "global::My.Resources.Icon".
                        Dim tk As IIdentifierDefinition = tc.Last.Definition
                        If tk IsNot Nothing AndAlso tk.IsTokenDefinition AndAlso DirectCast(tk, Token).IsIdentifierToken Then
                            Dim s As String = DirectCast(tk, IdentifierToken).FullyQualifiedName
                            Dim indx As Integer = InStr(s, "My.")
                            If indx > 0 Then
                                s = Mid(s, indx)
                                Return "global::" & s
                            End If
                        End If
                        Dim proj As VBProjectFile = tc.FirstTerm().Token.Project()
                        ' Otherwise the project's designer file names choose the class. A
                        ' *MyResources.Designer.vb file gives My.Resources.MyResources, a
                        ' Resources.Designer.vb file gives My.Resources.Resources, and neither
                        ' gives plain My.Resources.
                        If Not proj Is Nothing AndAlso proj.ContainsFileNameLike("*MYRESOURCES.DESIGNER.VB") Then
                            Return "global::My.Resources.MyResources" & tc.ConcatenateTerms(2)
                        End If

                        If Not proj Is Nothing AndAlso proj.ContainsFileNameLike("*\RESOURCES.DESIGNER.VB") Then
                            Return "global::My.Resources.Resources" & tc.ConcatenateTerms(2)
                        Else
                            Return "global::My.Resources" & tc.ConcatenateTerms(2)
                        End If

                    Else
                        Return tc.ConcatenateTerms(0)
                    End If

                Case "SETTINGS"
                    Return "My.Settings.Default" & tc.ConcatenateTerms(2)

                Case "USER"
                    Return "(new Microsoft.VisualBasic.ApplicationServices.User())" & tc.ConcatenateTerms(2)

                Case "WEBSERVICES"
                    ' The web service term must have resolved to a ClassNameToken, whose line's
                    ' fully qualified name is instantiated and followed by the terms from index 3.
                    ' An unresolved term falls through to the unchanged text.
                    Dim cnt As IIdentifierDefinition = tc.Term(2).Definition
                    If cnt IsNot Nothing Then

                        Dim s As String = DirectCast(cnt, ClassNameToken).LogicalLine.FullyQualifiedName
                        Return "(new " & s & "())" & tc.ConcatenateTerms(3)
                    End If
            End Select
            Return tc.ConcatenateTerms(0)
        Catch ex As Exception
            HandleException(ex)
            Return tc.ConcatenateTerms(0)
        End Try

    End Function

    ''' <summary>
    ''' Looks up a project class with the form's name, ignoring case, and returns its fully
    ''' qualified name, or the bare term when none matches.
    ''' </summary>
    Private Shared Function FullyQualifiedFormName(ByVal formName As Term) As String
        For Each c As ClassLine In formName.Project.ClassLines.Contents
            If String.Compare(c.Name.Value, formName.Term, True) = 0 Then
                Return c.Name.FullyQualifiedName
            End If
        Next
        Return formName.Term
    End Function

End Class
