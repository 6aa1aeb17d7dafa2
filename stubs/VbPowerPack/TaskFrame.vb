' Stand-in for VbPowerPack's TaskFrame control (VbPowerPack.TaskFrame), which can't be had here:
' a panel with a caption band across its top, in which its controls sit below the caption.
Namespace VbPowerPack

    Public Class TaskFrame
        Inherits Panel

        Private Const CaptionHeight As Integer = 22

        Public Sub New()
            DoubleBuffered = True
            Padding = New Padding(0, CaptionHeight, 0, 0)
            BackColor = SystemColors.Window
        End Sub

        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim band As New Rectangle(0, 0, Width, CaptionHeight)
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, band)
            Using captionFont As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, Text, captionFont, New Rectangle(6, 0, Width - 12, CaptionHeight),
                                      SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
        End Sub
    End Class

End Namespace
