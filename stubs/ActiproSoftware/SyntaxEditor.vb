' Stand-in for the ActiproSoftware SyntaxEditor control (ActiproSoftware.SyntaxEditor.SyntaxEditor
' and its views, selection, enums and event arguments), which can't be had here. Written from the
' forms' calls: a text editor with a line-number margin that shows its Document, paints the lines
' the forms colour, scrolls to the line asked for, and raises SelectionChanged, TextChanged,
' KeyDown, KeyUp, Click and PasteDragDrop. Syntax colouring is a renderer's job and isn't rebuilt;
' split views and the indicator margin aren't either (SplitType and IndicatorMarginVisible are kept
' as set).
Namespace ActiproSoftware.SyntaxEditor

    ''' <summary>
    ''' Draws and edits a Document as a list of display rows, one per document line or one per
    ''' wrapped piece when WordWrap is set, rebuilt by Relayout whenever the text, font, size,
    ''' margin or wrap settings change. The vertical scroll bar's value is the first shown row, and
    ''' EditorView reads and sets it, and reads the rows, through the editor's Friend members. The
    ''' caret and the selection's other end are offsets into Document.Text. The editor's own edits
    ''' go through ReplaceSelection, which sets m_Editing so that the TextReplaced handler leaves
    ''' the caret where the edit put it; an undo or redo moves the caret to the document's
    ''' UndoOffset, and any other change of the text moves it to the top. A paste or a drop first
    ''' raises PasteDragDrop, and the text a handler leaves in the event arguments is what gets
    ''' inserted.
    ''' </summary>
    Public Enum WordWrapType
        None
        Word
        WordBoundary
        [On]
    End Enum

    Public Enum ScrollBarType
        Both
        ForcedVertical
    End Enum

    Public Enum SyntaxEditorSplitType
        None
    End Enum

    ''' <summary>What a PasteDragDrop event is about.</summary>
    Public Enum PasteDragDropSource
        Paste = 1
        DragOver = 3
        DragDrop = 4
    End Enum

    Public Class Selection
        Friend Sub New(startOffset As Integer)
            Me.StartOffset = startOffset
        End Sub
        ''' <summary>0-based offset into the document's Text.</summary>
        Public ReadOnly Property StartOffset As Integer
    End Class

    Public Class SelectionEventArgs
        Inherits EventArgs
        Friend Sub New(selection As Selection)
            Me.Selection = selection
        End Sub
        Public ReadOnly Property Selection As Selection
    End Class

    Public Class PasteDragDropEventArgs
        Inherits EventArgs
        Friend Sub New(source As PasteDragDropSource, dataObject As IDataObject, dragEventArgs As DragEventArgs)
            Me.Source = source
            Me.DataObject = dataObject
            Me.DragEventArgs = dragEventArgs
            If dataObject IsNot Nothing AndAlso dataObject.GetDataPresent(DataFormats.Text) Then
                Me.Text = CStr(dataObject.GetData(DataFormats.Text))
            End If
        End Sub
        Public ReadOnly Property Source As PasteDragDropSource
        Public ReadOnly Property DataObject As IDataObject
        ''' <summary>Nothing for a paste.</summary>
        Public ReadOnly Property DragEventArgs As DragEventArgs
        ''' <summary>The text that goes into the document; a handler may change it.</summary>
        Public Property Text As String = ""
    End Class

    ''' <summary>One row on screen: a whole document line, or a part of it when words wrap.</summary>
    Public Class DisplayLine
        Friend Sub New(documentLineIndex As Integer, startOffset As Integer, length As Integer, firstOfLine As Boolean, lastOfLine As Boolean)
            Me.DocumentLineIndex = documentLineIndex
            Me.StartOffset = startOffset
            Me.Length = length
            Me.FirstOfLine = firstOfLine
            Me.LastOfLine = lastOfLine
        End Sub
        Public ReadOnly Property DocumentLineIndex As Integer
        Friend ReadOnly StartOffset As Integer
        Friend ReadOnly Length As Integer
        Friend ReadOnly FirstOfLine As Boolean
        Friend ReadOnly LastOfLine As Boolean
    End Class

    ''' <summary>One view onto the editor's document (the stand-in has one: no split views).</summary>
    Public Class EditorView
        Private ReadOnly m_Editor As SyntaxEditor

        Friend Sub New(editor As SyntaxEditor)
            m_Editor = editor
        End Sub

        ''' <summary>The rows of the document: outlining never hides a line.</summary>
        Public ReadOnly Property DisplayLines As IList(Of DisplayLine)
            Get
                Return m_Editor.DisplayRows.AsReadOnly()
            End Get
        End Property

        Public Property FirstVisibleDisplayLineIndex As Integer
            Get
                Return m_Editor.FirstRow
            End Get
            Set(value As Integer)
                m_Editor.FirstRow = value
            End Set
        End Property

        Public ReadOnly Property VisibleDisplayLineCount As Integer
            Get
                Return m_Editor.VisibleRowCount()
            End Get
        End Property

        ''' <summary>
        ''' Puts the caret at the start of the 0-based line and scrolls so that linesAbove lines
        ''' show above it.
        ''' </summary>
        Public Sub GoToLine(line As Integer, linesAbove As Integer)
            m_Editor.GoToLine(line, linesAbove)
        End Sub
    End Class

    Public Class EditorViewCollection
        Private ReadOnly m_Views As New List(Of EditorView)

        Friend Sub New(view As EditorView)
            m_Views.Add(view)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As EditorView
            Get
                Return m_Views(index)
            End Get
        End Property
    End Class

    Public Class SyntaxEditor
        Inherits Control

        Private ReadOnly m_VBar As New VScrollBar
        Private ReadOnly m_HBar As New HScrollBar
        Private WithEvents m_Document As Document
        Private m_Rows As New List(Of DisplayLine)
        Private m_Caret As Integer          ' document offsets of the caret and of the selection's other end
        Private m_Anchor As Integer
        Private m_Editing As Boolean        ' True while the editor itself changes the text
        Private m_Dragging As Boolean
        Private m_LineNumberMarginVisible As Boolean
        Private m_LineNumberMarginWidth As Integer
        Private m_LineNumberMarginFont As Font
        Private m_WordWrap As WordWrapType = WordWrapType.None
        Private m_ScrollBarType As ScrollBarType = ScrollBarType.Both

        Public Event SelectionChanged As EventHandler(Of SelectionEventArgs)
        Public Event PasteDragDrop As EventHandler(Of PasteDragDropEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or
                     ControlStyles.Selectable Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            Cursor = Cursors.IBeam
            m_VBar.Dock = DockStyle.Right
            m_HBar.Dock = DockStyle.Bottom
            m_VBar.Cursor = Cursors.Default
            m_HBar.Cursor = Cursors.Default
            AddHandler m_VBar.ValueChanged, Sub() Invalidate()
            AddHandler m_HBar.ValueChanged, Sub() Invalidate()
            Controls.Add(m_VBar)
            Controls.Add(m_HBar)
            Views = New EditorViewCollection(New EditorView(Me))
            Document = New Document
        End Sub

        Public ReadOnly Property Views As EditorViewCollection

        Public Property Document As Document
            Get
                Return m_Document
            End Get
            Set(value As Document)
                m_Document = If(value, New Document)
                m_Caret = 0
                m_Anchor = 0
                m_VBar.Value = 0
                m_HBar.Value = 0
                Relayout()
            End Set
        End Property

        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return m_Document.Text
            End Get
            Set(value As String)
                m_Document.Text = value
            End Set
        End Property

        Public Property LineNumberMarginVisible As Boolean
            Get
                Return m_LineNumberMarginVisible
            End Get
            Set(value As Boolean)
                m_LineNumberMarginVisible = value
                Relayout()
            End Set
        End Property

        ''' <summary>The margin's least width; it grows to fit the numbers.</summary>
        Public Property LineNumberMarginWidth As Integer
            Get
                Return m_LineNumberMarginWidth
            End Get
            Set(value As Integer)
                m_LineNumberMarginWidth = value
                Relayout()
            End Set
        End Property

        Public Property LineNumberMarginFont As Font
            Get
                Return If(m_LineNumberMarginFont, Font)
            End Get
            Set(value As Font)
                m_LineNumberMarginFont = value
                Relayout()
            End Set
        End Property

        Public Property IndicatorMarginVisible As Boolean = True

        ''' <summary>Kept as set: the editor always scrolls itself with its own scroll bars.</summary>
        Public Property AutoScroll As Boolean

        ''' <summary>Spaces are painted as middle dots and tabs with an arrow while these are set.</summary>
        Public Property WhitespaceSpacesVisible As Boolean
        Public Property WhitespaceTabsVisible As Boolean

        Public Property WordWrap As WordWrapType
            Get
                Return m_WordWrap
            End Get
            Set(value As WordWrapType)
                m_WordWrap = value
                Relayout()
            End Set
        End Property

        Public Property ScrollBarType As ScrollBarType
            Get
                Return m_ScrollBarType
            End Get
            Set(value As ScrollBarType)
                m_ScrollBarType = value
                Relayout()
            End Set
        End Property

        Public Property SplitType As SyntaxEditorSplitType = SyntaxEditorSplitType.None

        Public Property Renderer As VisualStudio2005SyntaxEditorRenderer

        ' ---- document events ----

        Private Sub m_Document_TextReplaced(sender As Object, e As EventArgs) Handles m_Document.TextReplaced
            If m_Editing Then
            ElseIf m_Document.UndoOffset >= 0 Then
                ' Undo and redo keep the view and put the caret where the text changed.
                m_Caret = m_Document.UndoOffset
                m_Anchor = m_Caret
            Else
                ' A text set from outside starts at its top.
                m_Caret = 0
                m_Anchor = 0
                m_VBar.Value = 0
                m_HBar.Value = 0
            End If
            m_Caret = Math.Min(m_Caret, m_Document.Text.Length)
            m_Anchor = Math.Min(m_Anchor, m_Document.Text.Length)
            Relayout()
            If Not m_Editing AndAlso m_Document.UndoOffset >= 0 Then ScrollCaretIntoView()
            OnTextChanged(EventArgs.Empty)
        End Sub

        Private Sub m_Document_LineAppearanceChanged(sender As Object, e As EventArgs) Handles m_Document.LineAppearanceChanged
            Invalidate()
        End Sub

        ' ---- layout ----

        Private Function LineHeight() As Integer
            Return Math.Max(Font.Height, 1)
        End Function

        Private Function MarginWidth() As Integer
            If Not m_LineNumberMarginVisible Then Return 0
            Dim digits = TextRenderer.MeasureText(New String("9"c, Math.Max(CStr(m_Document.Lines.Count).Length, 2)), LineNumberMarginFont).Width
            Return Math.Max(m_LineNumberMarginWidth, digits + 6)
        End Function

        Private Function TextLeft() As Integer
            Return MarginWidth() + 3
        End Function

        Private Function TextAreaHeight() As Integer
            Return ClientSize.Height - If(m_HBar.Visible, m_HBar.Height, 0)
        End Function

        Friend Function VisibleRowCount() As Integer
            Return Math.Max(TextAreaHeight() \ LineHeight(), 1)
        End Function

        Friend ReadOnly Property DisplayRows As List(Of DisplayLine)
            Get
                Return m_Rows
            End Get
        End Property

        Friend Property FirstRow As Integer
            Get
                Return m_VBar.Value
            End Get
            Set(value As Integer)
                m_VBar.Value = Math.Max(m_VBar.Minimum, Math.Min(value, Math.Max(m_VBar.Minimum, m_VBar.Maximum - m_VBar.LargeChange + 1)))
            End Set
        End Property

        Private Function MakeFormat() As StringFormat
            Dim format = New StringFormat(StringFormat.GenericTypographic)
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
            format.SetTabStops(0, New Single() {4 * SpaceWidth()})
            Return format
        End Function

        ' Text is measured on a screen-resolution bitmap, so measuring never needs the window.
        Private Shared s_MeasureGraphics As Graphics

        Private Shared Function MeasureGraphics() As Graphics
            If s_MeasureGraphics Is Nothing Then s_MeasureGraphics = Graphics.FromImage(New Bitmap(1, 1))
            Return s_MeasureGraphics
        End Function

        Private m_SpaceWidth As Single
        Private Function SpaceWidth() As Single
            If m_SpaceWidth = 0 Then
                Using format = New StringFormat(StringFormat.GenericTypographic)
                    format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                    m_SpaceWidth = Math.Max(MeasureGraphics().MeasureString(" ", Font, PointF.Empty, format).Width, 1)
                End Using
            End If
            Return m_SpaceWidth
        End Function

        Private Function TextWidth(g As Graphics, format As StringFormat, text As String) As Single
            If text.Length = 0 Then Return 0
            Return g.MeasureString(text, Font, PointF.Empty, format).Width
        End Function

        ''' <summary>Rebuilds the rows (wrapping words when asked) and the scroll bars.</summary>
        Private Sub Relayout()
            If m_Document Is Nothing Then Exit Sub
            m_SpaceWidth = 0
            Dim rows As New List(Of DisplayLine)
            Dim lines = m_Document.Lines
            Dim wrapWidth = ClientSize.Width - TextLeft() - m_VBar.Width - 4
            Dim g = MeasureGraphics()
            Using format = MakeFormat()
                For i = 0 To lines.Count - 1
                    Dim text = lines(i).Text
                    If m_WordWrap = WordWrapType.None OrElse wrapWidth < 20 OrElse TextWidth(g, format, text) <= wrapWidth Then
                        rows.Add(New DisplayLine(i, lines(i).StartOffset, text.Length, True, True))
                        Continue For
                    End If
                    Dim start = 0
                    Do While start < text.Length
                        ' The longest piece that fits, cut after a space where one is.
                        Dim length = 1
                        Do While start + length < text.Length AndAlso TextWidth(g, format, text.Substring(start, length + 1)) <= wrapWidth
                            length += 1
                        Loop
                        If start + length < text.Length Then
                            Dim space = text.LastIndexOf(" "c, start + length - 1, length)
                            If space > start Then length = space - start + 1
                        End If
                        rows.Add(New DisplayLine(i, lines(i).StartOffset + start, length, start = 0, start + length >= text.Length))
                        start += length
                    Loop
                Next
            End Using
            m_Rows = rows

            Dim visible = VisibleRowCount()
            m_VBar.Minimum = 0
            m_VBar.LargeChange = visible
            m_VBar.SmallChange = 1
            m_VBar.Maximum = Math.Max(rows.Count - 1, 0)
            m_VBar.Enabled = rows.Count > visible
            m_VBar.Visible = m_VBar.Enabled OrElse m_ScrollBarType = ScrollBarType.ForcedVertical
            If m_VBar.Value > Math.Max(0, m_VBar.Maximum - m_VBar.LargeChange + 1) Then FirstRow = m_VBar.Value

            Dim longest = 0
            For Each line In lines
                longest = Math.Max(longest, line.Text.Length)
            Next
            Dim textWidthNeeded = CInt(longest * SpaceWidth()) + 20
            Dim room = Math.Max(ClientSize.Width - TextLeft() - If(m_VBar.Visible, m_VBar.Width, 0), 1)
            m_HBar.Visible = m_WordWrap = WordWrapType.None AndAlso textWidthNeeded > room
            m_HBar.Minimum = 0
            m_HBar.LargeChange = room
            m_HBar.SmallChange = CInt(Math.Max(SpaceWidth(), 1))
            m_HBar.Maximum = Math.Max(textWidthNeeded, room)
            If Not m_HBar.Visible Then m_HBar.Value = 0
            Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Relayout()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Relayout()
        End Sub

        ' ---- positions ----

        ''' <summary>The row that holds a document offset.</summary>
        Private Function RowOf(offset As Integer) As Integer
            Dim low = 0
            Dim high = m_Rows.Count - 1
            Do While low < high
                Dim middle = (low + high + 1) \ 2
                If m_Rows(middle).StartOffset <= offset Then low = middle Else high = middle - 1
            Loop
            Return low
        End Function

        ''' <summary>The document offset under a point of the control.</summary>
        Private Function OffsetAt(point As Point) As Integer
            If m_Rows.Count = 0 Then Return 0
            Dim row = Math.Max(0, Math.Min(m_Rows.Count - 1, FirstRow + Math.Floor(point.Y / LineHeight())))
            Dim r = m_Rows(CInt(row))
            Dim text = m_Document.Text.Substring(r.StartOffset, r.Length)
            Dim x = point.X - TextLeft() + m_HBar.Value
            Dim g = MeasureGraphics()
            Using format = MakeFormat()
                For column = 0 To text.Length - 1
                    Dim middle = (TextWidth(g, format, text.Substring(0, column)) + TextWidth(g, format, text.Substring(0, column + 1))) / 2
                    If x < middle Then Return r.StartOffset + column
                Next
            End Using
            Return r.StartOffset + r.Length
        End Function

        Friend Function CurrentSelection() As Selection
            Return New Selection(Math.Min(m_Caret, m_Anchor))
        End Function

        ''' <summary>Moves the caret (and the selection's other end unless extending) and shows it.</summary>
        Private Sub MoveCaret(offset As Integer, extend As Boolean)
            offset = Math.Max(0, Math.Min(offset, m_Document.Text.Length))
            Dim changed = offset <> m_Caret OrElse (Not extend AndAlso m_Anchor <> offset)
            m_Caret = offset
            If Not extend Then m_Anchor = offset
            ScrollCaretIntoView()
            Invalidate()
            If changed Then RaiseEvent SelectionChanged(Me, New SelectionEventArgs(CurrentSelection()))
        End Sub

        Private Sub ScrollCaretIntoView()
            Dim row = RowOf(m_Caret)
            If row < FirstRow Then
                FirstRow = row
            ElseIf row >= FirstRow + VisibleRowCount() Then
                FirstRow = row - VisibleRowCount() + 1
            End If
        End Sub

        Friend Sub GoToLine(line As Integer, linesAbove As Integer)
            line = Math.Max(0, Math.Min(line, m_Document.Lines.Count - 1))
            MoveCaret(m_Document.Lines(line).StartOffset, False)
            FirstRow = RowOf(m_Caret) - linesAbove
        End Sub

        ''' <summary>The number the margin shows for a 0-based line.</summary>
        Friend Function LineNumberText(line As Integer) As String
            For i = line To 0 Step -1
                Dim custom = m_Document.Lines(i).CustomLineNumber
                If custom IsNot Nothing Then
                    If IsNumeric(custom) Then Return CStr(CLng(custom) + line - i)
                    If i = line Then Return custom
                End If
            Next
            Return CStr(line + 1)
        End Function

        ' ---- painting ----

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            Dim lh = LineHeight()
            Dim margin = MarginWidth()
            Dim left = TextLeft() - m_HBar.Value
            Dim right = ClientSize.Width - If(m_VBar.Visible, m_VBar.Width, 0)
            Dim selStart = Math.Min(m_Caret, m_Anchor)
            Dim selEnd = Math.Max(m_Caret, m_Anchor)
            Dim lines = m_Document.Lines
            Using format = MakeFormat(), textBrush As New SolidBrush(ForeColor), numberBrush As New SolidBrush(Color.Teal),
                  numberFormat As New StringFormat With {.Alignment = StringAlignment.Far}
                For row = FirstRow To Math.Min(m_Rows.Count - 1, FirstRow + VisibleRowCount())
                    Dim r = m_Rows(row)
                    Dim line = lines(r.DocumentLineIndex)
                    Dim y = (row - FirstRow) * lh
                    Dim text = m_Document.Text.Substring(r.StartOffset, r.Length)
                    If Not line.BackColor.IsEmpty Then
                        Using b As New SolidBrush(line.BackColor)
                            g.FillRectangle(b, 0, y, right, lh)
                        End Using
                    End If
                    If selEnd > selStart AndAlso selStart <= r.StartOffset + r.Length AndAlso selEnd > r.StartOffset Then
                        Dim from = Math.Max(selStart, r.StartOffset) - r.StartOffset
                        Dim upTo = Math.Min(selEnd, r.StartOffset + r.Length) - r.StartOffset
                        Dim x1 = left + TextWidth(g, format, text.Substring(0, from))
                        Dim x2 = left + TextWidth(g, format, text.Substring(0, upTo)) + If(selEnd > r.StartOffset + r.Length, SpaceWidth(), 0)
                        g.FillRectangle(SystemBrushes.Highlight, x1, y, x2 - x1, lh)
                    End If
                    If WhitespaceSpacesVisible Then text = text.Replace(" ", ChrW(&HB7))
                    If WhitespaceTabsVisible Then text = text.Replace(vbTab, ChrW(&H2192) & vbTab)
                    g.DrawString(text, Font, textBrush, left, y, format)
                    If r.FirstOfLine AndAlso Not line.BorderTopColor.IsEmpty Then
                        Using p As New Pen(line.BorderTopColor)
                            g.DrawLine(p, 0, y, right, y)
                        End Using
                    End If
                    If r.LastOfLine AndAlso Not line.BorderBottomColor.IsEmpty Then
                        Using p As New Pen(line.BorderBottomColor)
                            g.DrawLine(p, 0, y + lh - 1, right, y + lh - 1)
                        End Using
                    End If
                    If margin > 0 Then
                        g.FillRectangle(SystemBrushes.Control, 0, y, margin, lh)
                        If r.FirstOfLine Then
                            g.DrawString(LineNumberText(r.DocumentLineIndex), LineNumberMarginFont, numberBrush, New RectangleF(0, y, margin - 3, lh), numberFormat)
                        End If
                    End If
                    If Focused AndAlso m_Caret >= r.StartOffset AndAlso m_Caret <= r.StartOffset + r.Length AndAlso RowOf(m_Caret) = row Then
                        Dim x = left + TextWidth(g, format, text.Substring(0, m_Caret - r.StartOffset))
                        g.DrawLine(Pens.Black, x, y, x, y + lh - 1)
                    End If
                Next
            End Using
            If margin > 0 Then
                Dim bottom = Math.Min(TextAreaHeight(), (m_Rows.Count - FirstRow) * lh)
                If bottom < TextAreaHeight() Then g.FillRectangle(SystemBrushes.Control, 0, Math.Max(bottom, 0), margin, TextAreaHeight() - Math.Max(bottom, 0))
            End If
            ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        ' ---- editing ----

        ''' <summary>Replaces the selection with text, as one undoable change.</summary>
        Private Sub ReplaceSelection(text As String)
            If m_Document.ReadOnly Then Exit Sub
            Dim start = Math.Min(m_Caret, m_Anchor)
            Dim length = Math.Abs(m_Caret - m_Anchor)
            ' The document keeps Windows line ends.
            text = text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
            m_Editing = True
            Try
                m_Caret = start + text.Length
                m_Anchor = m_Caret
                m_Document.ReplaceText(m_Document.Text.Remove(start, length).Insert(start, text), True)
            Finally
                m_Editing = False
            End Try
            MoveCaret(m_Caret, False)
            RaiseEvent SelectionChanged(Me, New SelectionEventArgs(CurrentSelection()))
        End Sub

        Private Function SelectedText() As String
            Return m_Document.Text.Substring(Math.Min(m_Caret, m_Anchor), Math.Abs(m_Caret - m_Anchor))
        End Function

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Tab, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Exit Sub
            Dim text = m_Document.Text
            Dim row = RowOf(m_Caret)
            Dim column = m_Caret - m_Rows(row).StartOffset
            Dim handled = True
            Select Case e.KeyCode
                Case Keys.Left
                    MoveCaret(If(m_Caret >= 2 AndAlso text.Substring(m_Caret - 2, 2) = vbCrLf, m_Caret - 2, m_Caret - 1), e.Shift)
                Case Keys.Right
                    MoveCaret(If(m_Caret + 2 <= text.Length AndAlso text.Substring(m_Caret, 2) = vbCrLf, m_Caret + 2, m_Caret + 1), e.Shift)
                Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown
                    Dim delta = If(e.KeyCode = Keys.Up, -1, If(e.KeyCode = Keys.Down, 1, If(e.KeyCode = Keys.PageUp, -VisibleRowCount(), VisibleRowCount())))
                    Dim target = m_Rows(Math.Max(0, Math.Min(m_Rows.Count - 1, row + delta)))
                    MoveCaret(target.StartOffset + Math.Min(column, target.Length), e.Shift)
                Case Keys.Home
                    MoveCaret(If(e.Control, 0, m_Rows(row).StartOffset), e.Shift)
                Case Keys.End
                    MoveCaret(If(e.Control, text.Length, m_Rows(row).StartOffset + m_Rows(row).Length), e.Shift)
                Case Keys.Back
                    If m_Caret = m_Anchor AndAlso m_Caret > 0 Then m_Anchor = If(m_Caret >= 2 AndAlso text.Substring(m_Caret - 2, 2) = vbCrLf, m_Caret - 2, m_Caret - 1)
                    ReplaceSelection("")
                Case Keys.Delete
                    If e.Shift Then
                        If m_Caret <> m_Anchor Then Clipboard.SetText(SelectedText())
                    ElseIf m_Caret = m_Anchor AndAlso m_Caret < text.Length Then
                        m_Anchor = If(m_Caret + 2 <= text.Length AndAlso text.Substring(m_Caret, 2) = vbCrLf, m_Caret + 2, m_Caret + 1)
                    End If
                    ReplaceSelection("")
                Case Keys.Enter
                    ReplaceSelection(vbCrLf)
                Case Keys.Tab
                    ReplaceSelection(vbTab)
                Case Keys.A
                    handled = e.Control
                    If handled Then
                        m_Anchor = 0
                        MoveCaret(text.Length, True)
                    End If
                Case Keys.C, Keys.Insert, Keys.X
                    handled = e.Control AndAlso (e.KeyCode <> Keys.Insert OrElse Not e.Shift)
                    If handled AndAlso m_Caret <> m_Anchor Then
                        Clipboard.SetText(SelectedText())
                        If e.KeyCode = Keys.X Then ReplaceSelection("")
                    End If
                    If Not handled AndAlso e.KeyCode = Keys.Insert AndAlso e.Shift Then
                        handled = True
                        Paste()
                    End If
                Case Keys.V
                    handled = e.Control
                    If handled Then Paste()
                Case Else
                    ' Ctrl+Z and Ctrl+Y are left to the forms, which undo through Document.UndoRedo.
                    handled = False
            End Select
            If handled Then
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Exit Sub
            ReplaceSelection(e.KeyChar)
            e.Handled = True
        End Sub

        Private Sub Paste()
            If m_Document.ReadOnly Then Exit Sub
            Dim args As New PasteDragDropEventArgs(PasteDragDropSource.Paste, Clipboard.GetDataObject(), Nothing)
            RaiseEvent PasteDragDrop(Me, args)
            If Not String.IsNullOrEmpty(args.Text) Then ReplaceSelection(args.Text)
        End Sub

        ' ---- mouse ----

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button <> MouseButtons.Left OrElse e.X >= ClientSize.Width - If(m_VBar.Visible, m_VBar.Width, 0) Then Exit Sub
            MoveCaret(OffsetAt(e.Location), (ModifierKeys And Keys.Shift) = Keys.Shift)
            m_Dragging = True
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If m_Dragging Then MoveCaret(OffsetAt(e.Location), True)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            m_Dragging = False
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            FirstRow -= Math.Sign(e.Delta) * 3
        End Sub

        Protected Overrides Sub OnDragEnter(e As DragEventArgs)
            MyBase.OnDragEnter(e)
            RaisePasteDragDrop(e, PasteDragDropSource.DragOver)
        End Sub

        Protected Overrides Sub OnDragOver(e As DragEventArgs)
            MyBase.OnDragOver(e)
            RaisePasteDragDrop(e, PasteDragDropSource.DragOver)
        End Sub

        Protected Overrides Sub OnDragDrop(e As DragEventArgs)
            MyBase.OnDragDrop(e)
            Dim args = RaisePasteDragDrop(e, PasteDragDropSource.DragDrop)
            If Not String.IsNullOrEmpty(args.Text) AndAlso Not m_Document.ReadOnly Then
                MoveCaret(OffsetAt(PointToClient(New Point(e.X, e.Y))), False)
                ReplaceSelection(args.Text)
            End If
        End Sub

        Private Function RaisePasteDragDrop(e As DragEventArgs, source As PasteDragDropSource) As PasteDragDropEventArgs
            Dim args As New PasteDragDropEventArgs(source, e.Data, e)
            RaiseEvent PasteDragDrop(Me, args)
            If e.Effect = DragDropEffects.None AndAlso Not String.IsNullOrEmpty(args.Text) Then e.Effect = DragDropEffects.Copy
            Return args
        End Function

    End Class

End Namespace
