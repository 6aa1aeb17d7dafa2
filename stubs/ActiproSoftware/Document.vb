' Stand-in for ActiproSoftware SyntaxEditor's document model (ActiproSoftware.SyntaxEditor:
' Document, DocumentLine, DocumentLineCollection, Position, UndoRedo, Outlining), which can't be
' had here. Written from the forms' calls: the text, its lines with their colours and custom line
' numbers, offsets to line/character positions, undo/redo of text changes, and the outlining
' settings the designers set. Syntax colouring is a renderer's job and isn't rebuilt.
Namespace ActiproSoftware.SyntaxEditor

    Public Enum OutliningMode
        None
        Automatic
        Manual
    End Enum

    ''' <summary>A place in a document: its 0-based line.</summary>
    Public Structure Position
        Public Sub New(line As Integer)
            Me.Line = line
        End Sub
        Public ReadOnly Line As Integer
    End Structure

    Public Class DocumentLine
        Private ReadOnly m_Document As Document
        Private m_BackColor As Color = Color.Empty
        Private m_BorderColor As Color = Color.Empty
        Private m_BorderTopColor As Color = Color.Empty
        Private m_BorderBottomColor As Color = Color.Empty
        Private m_CustomLineNumber As String = Nothing

        Friend Sub New(document As Document, startOffset As Integer, text As String)
            m_Document = document
            Me.StartOffset = startOffset
            Me.Text = text
        End Sub

        Friend ReadOnly Property StartOffset As Integer
        Public ReadOnly Property Text As String

        Public Property BackColor As Color
            Get
                Return m_BackColor
            End Get
            Set(value As Color)
                m_BackColor = value
                m_Document.OnLineAppearanceChanged()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return m_BorderColor
            End Get
            Set(value As Color)
                ' The border colour sets both the top and the bottom edge.
                m_BorderColor = value
                m_BorderTopColor = value
                m_BorderBottomColor = value
                m_Document.OnLineAppearanceChanged()
            End Set
        End Property

        Public Property BorderTopColor As Color
            Get
                Return m_BorderTopColor
            End Get
            Set(value As Color)
                m_BorderTopColor = value
                m_Document.OnLineAppearanceChanged()
            End Set
        End Property

        Public Property BorderBottomColor As Color
            Get
                Return m_BorderBottomColor
            End Get
            Set(value As Color)
                m_BorderBottomColor = value
                m_Document.OnLineAppearanceChanged()
            End Set
        End Property

        ''' <summary>
        ''' The number the margin shows for this line. Lines after one with a numeric custom number
        ''' count on from it, so a snippet can show the line numbers of the file it came from.
        ''' </summary>
        Public Property CustomLineNumber As String
            Get
                Return m_CustomLineNumber
            End Get
            Set(value As String)
                m_CustomLineNumber = value
                m_Document.OnLineAppearanceChanged()
            End Set
        End Property
    End Class

    Public Class DocumentLineCollection
        Implements IEnumerable(Of DocumentLine)

        Private ReadOnly m_Lines As New List(Of DocumentLine)

        Friend Sub New(document As Document, text As String)
            Dim start = 0
            Do
                Dim lineEnd = text.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf}, start)
                If lineEnd < 0 Then
                    m_Lines.Add(New DocumentLine(document, start, text.Substring(start)))
                    Exit Do
                End If
                m_Lines.Add(New DocumentLine(document, start, text.Substring(start, lineEnd - start)))
                start = lineEnd + 1
                If text(lineEnd) = ControlChars.Cr AndAlso start < text.Length AndAlso text(start) = ControlChars.Lf Then
                    start += 1
                End If
            Loop
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Lines.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As DocumentLine
            Get
                Return m_Lines(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of DocumentLine) Implements IEnumerable(Of DocumentLine).GetEnumerator
            Return m_Lines.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Lines.GetEnumerator()
        End Function
    End Class

    ''' <summary>Undo and redo of whole-text changes made to one document.</summary>
    Public Class UndoRedoManager
        Private ReadOnly m_Document As Document
        Private ReadOnly m_Undo As New Stack(Of String)
        Private ReadOnly m_Redo As New Stack(Of String)

        Friend Sub New(document As Document)
            m_Document = document
        End Sub

        Public ReadOnly Property CanUndo As Boolean
            Get
                Return m_Undo.Count > 0
            End Get
        End Property

        Public ReadOnly Property CanRedo As Boolean
            Get
                Return m_Redo.Count > 0
            End Get
        End Property

        Public Sub Undo()
            If Not CanUndo Then Exit Sub
            m_Redo.Push(m_Document.Text)
            m_Document.ReplaceText(m_Undo.Pop(), False)
        End Sub

        Public Sub Redo()
            If Not CanRedo Then Exit Sub
            m_Undo.Push(m_Document.Text)
            m_Document.ReplaceText(m_Redo.Pop(), False)
        End Sub

        ''' <summary>A new change makes the redo history void.</summary>
        Friend Sub Record(previousText As String)
            m_Undo.Push(previousText)
            m_Redo.Clear()
        End Sub
    End Class

    Public Class OutliningNode
        Private ReadOnly m_Children As New List(Of OutliningNode)

        Public Property Expanded As Boolean = True

        Public Sub ExpandDescendants()
            For Each child In m_Children
                child.Expanded = True
                child.ExpandDescendants()
            Next
        End Sub
    End Class

    ''' <summary>Outlining settings; no region is ever collapsed, so every line stays shown.</summary>
    Public Class OutliningManager
        Public Property Mode As OutliningMode = OutliningMode.None
        Public ReadOnly Property RootNode As New OutliningNode
    End Class

    Public Class Document
        Private m_Text As String = ""
        Private m_Lines As DocumentLineCollection
        Private m_Language As SyntaxLanguage

        ''' <summary>Raised after the text changes, however it was changed.</summary>
        Friend Event TextReplaced As EventHandler
        ''' <summary>Raised after a line's colours or custom number change.</summary>
        Friend Event LineAppearanceChanged As EventHandler

        Public Sub New()
            UndoRedo = New UndoRedoManager(Me)
            m_Lines = New DocumentLineCollection(Me, m_Text)
        End Sub

        Public ReadOnly Property UndoRedo As UndoRedoManager
        Public ReadOnly Property Outlining As New OutliningManager
        Public Property [ReadOnly] As Boolean

        Public Property Language As SyntaxLanguage
            Get
                Return m_Language
            End Get
            Set(value As SyntaxLanguage)
                m_Language = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(value As String)
                ReplaceText(If(value, ""), True)
            End Set
        End Property

        Public ReadOnly Property Lines As DocumentLineCollection
            Get
                Return m_Lines
            End Get
        End Property

        ''' <summary>The position of a 0-based offset into Text.</summary>
        Public Function OffsetToPosition(offset As Integer) As Position
            If offset < 0 Then offset = 0
            If offset > m_Text.Length Then offset = m_Text.Length
            Dim i = m_Lines.Count - 1
            Do While i > 0 AndAlso m_Lines(i).StartOffset > offset
                i -= 1
            Loop
            Return New Position(i)
        End Function

        ''' <summary>Where the last undo or redo changed the text; -1 after any other change.</summary>
        Friend UndoOffset As Integer = -1

        ''' <summary>Sets the text; an undoable change is recorded unless it comes from undo/redo.</summary>
        Friend Sub ReplaceText(value As String, undoable As Boolean)
            If value = m_Text Then Exit Sub
            If undoable Then UndoRedo.Record(m_Text)
            UndoOffset = -1
            If Not undoable Then
                UndoOffset = 0
                Do While UndoOffset < Math.Min(value.Length, m_Text.Length) AndAlso value(UndoOffset) = m_Text(UndoOffset)
                    UndoOffset += 1
                Loop
            End If
            m_Text = value
            ' New lines start without colours, like freshly typed text.
            m_Lines = New DocumentLineCollection(Me, m_Text)
            RaiseEvent TextReplaced(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnLineAppearanceChanged()
            RaiseEvent LineAppearanceChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
