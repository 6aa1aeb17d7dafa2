' Widens a combo box's drop-down list so its longest entry fits. Each entry is measured with
' DrawText in calculate-only mode on a device context from the parent's Graphics, while the parent
' temporarily carries the combo's font. The widest entry plus 20 pixels is compared with the
' current drop-down width, and the list is only ever widened, never narrowed. The cleanup block
' releases the device context, disposes the Graphics and restores the parent's font.
Option Explicit On

Module modAutosizeComboBox
    Private Declare Function SendMessageLong Lib "user32" Alias "SendMessageA" ( _
            ByVal hwnd As Integer, _
            ByVal wMsg As Integer, _
            ByVal wParam As Integer, _
            ByVal lParam As Integer) As Integer
    
    Private Declare Function DrawText Lib "user32" Alias "DrawTextA" ( _
            ByVal hdc As Integer, _
            ByVal lpStr As String, _
            ByVal nCount As Integer, _
            ByRef lpRect As RECT, _
            ByVal wFormat As Integer) As Integer
    
    Private Structure RECT
            Public Left As Integer
            Public Top As Integer
            Public Right As Integer
            Public Bottom As Integer
    End Structure
    
    Private Const CB_SETDROPPEDWIDTH As Integer = 352
    Private Const CB_GETDROPPEDWIDTH As Integer = 351
    Private Const DT_CALCRECT As Integer = 1024
    
    Public Function AutoSizeDropDownWidth(Combo As Object) As Boolean
        Dim iItemIndex As Long
        Dim lDC As Long
        Dim lRet As Long, rcText As RECT, lWidth As Long, lMaxWidth As Long
        Dim lDrpWidth As Single
        
        On Error GoTo CleanUp
        If TypeOf Combo Is ComboBox Then
            Dim gParent As Graphics = Combo.Parent.CreateGraphics()
            lDC = gParent.GetHdc().ToInt64()
            
            If lDC = 0 Then Exit Function
        
            Dim lngCount As Long
            lngCount = Combo.Items.Count
        
            ' An empty list jumps to cleanup and returns False; the parent's font is left as it
            ' was.
            If lngCount = 0 Then GoTo CleanUp
        
            Dim fntParent As Font
            ' The parent's font is saved and replaced by the combo's while the entries are
            ' measured.
            With Combo.Parent
                fntParent = .Font
                .Font = Combo.Font
            End With
        
            Dim blnResetFont As Boolean
            ' This flag is set only after the font swap, so cleanup restores the font only when it
            ' was replaced.
            blnResetFont = True
            For iItemIndex = 0 To lngCount - 1
                ' A count of -1 makes DrawText take the whole string, and DT_CALCRECT fills rcText
                ' with its extent without drawing.
                DrawText(lDC, Combo.GetItemText(Combo.Items(iItemIndex)), -1, rcText, DT_CALCRECT)
                ' For example, an entry 80 pixels wide gives 100, leaving 20 pixels of margin.
                lWidth = rcText.Right - rcText.Left + 20
            
                If lWidth > lMaxWidth Then lMaxWidth = lWidth
            Next iItemIndex
        
            'Get the current drop-down width
            lDrpWidth = SendMessageLong(Combo.Handle.ToInt32(), CB_GETDROPPEDWIDTH, 0, 0)
            ' With a current width of 150 and a widest entry of 100, the width is kept; equal
            ' widths take the Else branch.
            If lDrpWidth > lMaxWidth Then
                'If the current width is larger than the max string width, don't change it
                AutoSizeDropDownWidth = True
            Else
                'Otherwise set it to the maximum width
                lRet = SendMessageLong(Combo.Handle.ToInt32(), CB_SETDROPPEDWIDTH, lMaxWidth, 0)
                ' CB_SETDROPPEDWIDTH returns the new width on success, so a positive value means
                ' it was applied.
                AutoSizeDropDownWidth = (lRet > 0)
            End If
        
CleanUp:
            ' Errors are ignored so that the DC is released and the font restored even if one fails.
            On Error Resume Next
            If lDC <> 0 Then gParent.ReleaseHdc()
            If gParent IsNot Nothing Then gParent.Dispose()
            If blnResetFont Then
                With Combo.Parent
                    .Font = fntParent
                End With
            End If
        End If
    End Function

End Module
