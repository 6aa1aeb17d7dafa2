' Stand-in for the HighlightPanel control (HighlightPanel.HighlightPanel), which can't be had here:
' a panel that shows a bold Title with a Description below it.
Namespace HighlightPanel

    ''' <summary>
    ''' Draws the title bold on one ellipsis-cut line and the word-wrapped description beneath it,
    ''' repainting when either text or the panel size changes.
    ''' </summary>
    Public Class HighlightPanel
        Inherits Panel

        Private m_Title As String = ""
        Private m_Description As String = ""

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.LightYellow
        End Sub

        Public Property Title As String
            Get
                Return m_Title
            End Get
            Set(value As String)
                m_Title = If(value, "")
                Invalidate()
            End Set
        End Property

        Public Property Description As String
            Get
                Return m_Description
            End Get
            Set(value As String)
                m_Description = If(value, "")
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using titleFont As New Font(Font, FontStyle.Bold)
                Dim titleHeight = TextRenderer.MeasureText(m_Title, titleFont).Height
                TextRenderer.DrawText(e.Graphics, m_Title, titleFont, New Rectangle(6, 4, Width - 12, titleHeight), ForeColor, TextFormatFlags.EndEllipsis)
                TextRenderer.DrawText(e.Graphics, m_Description, Font, New Rectangle(6, 8 + titleHeight, Width - 12, Height - 12 - titleHeight), ForeColor, TextFormatFlags.WordBreak)
            End Using
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub
    End Class

End Namespace
