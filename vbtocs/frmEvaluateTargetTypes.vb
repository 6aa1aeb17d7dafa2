''' <summary>
''' Designer partial holds the layout: VB editor beside the line/expression/target-type list.
''' </summary>
Public Class frmEvaluateTargetTypes

    Private Sub btnEvaluate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvaluate.Click
        Call Evaluate()
    End Sub

    ''' <summary>
    ''' Converts the editor's VB as a snippet, then lists each logical line's expressions with the
    ''' C# type the engine gives each and whether that type is a guess.
    ''' </summary>
    Private Sub Evaluate()
        Try
            ' The same trial limit as the snippet converter.
            If ModCommon.IsTrialVersion AndAlso Me.seVb.Document.Lines.Count > TrialLines Then
                Me.ToolStripStatusLabel1.Text = "Trial Limit Exceeded"
                Exit Sub
            End If

            Call MouseBusy()
            Me.lvLines.Items.Clear()

            ' The editor's own lines, so CR LF, LF and CR all end a line.
            Dim prj As New VBScriptProject(Me.seVb.Document.Lines.Select(Function(l) l.Text).ToArray)
            prj.DoConversion()

            For Each scriptFile As VBFile In prj.VbFiles.Values
                For Each line As LogicalLine In scriptFile.AllLogicalLines.Contents
                    For Each expression As StatementTokenCollection In Expressions(line)
                        Dim isGuess As Boolean = False
                        Dim item As New ListViewItem(line.OriginalLineNumber.ToString)
                        item.SubItems.Add(expression.ToVB.Trim)
                        item.SubItems.Add(expression.TypeToTargetType(isGuess))
                        item.SubItems.Add(isGuess.ToString)
                        Me.lvLines.Items.Add(item)
                    Next
                Next
            Next

            Me.lvLines.SetColors()
            Me.ToolStripStatusLabel1.Text = String.Format("{0} expressions evaluated", Me.lvLines.Items.Count)
            Call MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The statement token collections the line's parse keeps in its fields (the right side of an
    ''' assignment, a condition, ...) and the initial values of the names a declaration defines,
    ''' in the order they stand in the line.
    ''' </summary>
    Private Shared Function Expressions(ByVal line As LogicalLine) As IEnumerable(Of StatementTokenCollection)
        Dim found As New List(Of StatementTokenCollection)
        Dim lineType As Type = line.GetType
        While lineType IsNot Nothing
            For Each field As Reflection.FieldInfo In lineType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
                Dim value As Object = field.GetValue(line)
                If TypeOf value Is StatementTokenCollection Then
                    found.Add(CType(value, StatementTokenCollection))
                ElseIf TypeOf value Is VariableConstantDefinitionCollection Then
                    For Each definition As VariableConstantDefinition In CType(value, VariableConstantDefinitionCollection).Contents
                        If definition.Value IsNot Nothing Then found.Add(definition.Value)
                    Next
                End If
            Next
            lineType = lineType.BaseType
        End While
        Return found.Where(Function(c) c.ContentsCount > 0).OrderBy(Function(c) c.FirstToken.LogicalLineIndex)
    End Function

End Class
