''' <summary>
''' Handles errors about a missing member on a type, with subclasses naming the type and member.
''' CorrectObjectMethodCase maps the five Object members, ignoring case, to their proper spelling
''' and gives empty for others. CorrectControlMethodCase fills a Static table keyed by upper-case
''' Control member names when that table is empty, then looks up the member the same way. In that
''' table the first entry for a key wins. ProcessLateBinding returns the line unchanged when the
''' target line already has a late-binding fix, so the warning is added only once. Otherwise it
''' inserts the late-binding note, clears the available lines and appends a warning comment. Both
''' paths mark the error fixed as late binding.
''' </summary>
Public MustInherit Class CompilerErrorTypeDoesntContainDefinition
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Protected MustOverride Function TypeName() As String
    Protected MustOverride Function MemberName() As String
    Protected Function CorrectObjectMethodCase() As String
        Select Case MemberName.ToUpper
            Case "EQUALS"
                Return "Equals"
            Case "GETHASHCODE"
                Return "GetHashCode"
            Case "GETTYPE"
                Return "GetType"
            Case "REFERENCEEQUALS"
                Return "ReferenceEquals"
            Case "TOSTRING"
                Return "ToString"
            Case Else
                Return ""
        End Select
    End Function
    Protected Function CorrectControlMethodCase() As String
        Static TypeMemberInformation As New Hashtable
        If TypeMemberInformation.Count = 0 Then
            Dim oC As New System.Windows.Forms.Control
            Dim oMIArray() As System.Reflection.MemberInfo
            oMIArray = oC.GetType.GetMembers
            For Each oMI As System.Reflection.MemberInfo In oMIArray
                Dim sName As String
                sName = oMI.Name
                If Not TypeMemberInformation.Contains(sName.ToUpper) Then
                    TypeMemberInformation.Add(sName.ToUpper, oMI.Name)
                End If
                ' Accessor names are also indexed without their prefix, and that key returns the
                ' member's own name. For example, "get_Text" gives key "TEXT" with "Text".
                If sName Like "get_*" OrElse sName Like "set_*" OrElse sName Like "add_*" Then
                    If sName.Length > 4 Then
                        sName = Mid(sName, 5)
                    End If
                End If
                If sName Like "remove_*" Then
                    If sName.Length > 7 Then
                        sName = Mid(sName, 8)
                    End If
                End If
                If Not TypeMemberInformation.Contains(sName.ToUpper) Then
                    TypeMemberInformation.Add(sName.ToUpper, sName)
                End If
            Next
        End If
        If TypeMemberInformation.Contains(MemberName.ToUpper) Then
            Return TypeMemberInformation.Item(MemberName.ToUpper)
        Else
            Return ""
        End If
    End Function
    Protected Function ProcessLateBinding() As String

        If Not TargetLine Is Nothing Then
            ' do we have another fix in here for late binding?
            ' it's possible for this compiler error to occur twice in the same
            ' line if the line contains two late-bound objects.
            Dim cef As CompilerErrorFix
            For Each cef In TargetLine.Fixes.Contents
                If cef.CompilerError.FixMethod = ModFixMethod.FixMethod.Late_Binding Then
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.Late_Binding
                    Return LineText()
                End If
            Next

        End If
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Late_Binding)
        If Not TargetLine Is Nothing Then
            If Not TargetLine.AvailableLines Is Nothing Then
                TargetLine.AvailableLines.Clear()
            End If
        End If
        Dim sNewLineText As String
        sNewLineText = LineText() _
         & " // " _
         & "LorneRex Warning:" & " '" _
         & MemberName() & "' is late bound, which isn't supported in C#.  Change the object variable to a specific type which implements '" & MemberName() & "' and convert again."

        Fixed = True
        FixMethod = ModFixMethod.FixMethod.Late_Binding
        Return sNewLineText
    End Function
End Class
