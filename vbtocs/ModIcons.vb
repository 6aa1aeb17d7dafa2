Imports System.Drawing
Imports System.Runtime.InteropServices

''' <summary>
''' Looks up the shell's small icon for a file name or extension through SHGetFileInfo and returns
''' managed Icon or Bitmap objects that the caller then owns. GetIcon queries the shell by file
''' attributes only, copies the returned handle into a cloned Icon and then frees the native handle.
''' GetBitmapForExtension builds a placeholder file name from an extension, calls GetIcon, converts
''' the result to a bitmap and disposes the intermediate icon. Both functions return Nothing when
''' the lookup fails with an exception.
''' </summary>
Public Module ModIcons

    Private Const SHGFI_ICON = 256
    Private Const SHGFI_SMALLICON = 1
    Private Const SHGFI_LARGEICON = 0
    Private Const SHGFI_USEFILEATTRIBUTES As Short = 16
    Private Const FILE_ATTRIBUTE_NORMAL As Short = 128

    <StructLayoutAttribute(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szDisplayName As String

        <MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst:=80)>
        Public szTypeName As String
    End Structure

    <DllImportAttribute("shell32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SHGetFileInfo(<MarshalAsAttribute(UnmanagedType.VBByRefStr)>
                                   ByRef pszPath As String,
                                   ByVal dwFileAttributes As Integer,
                                   ByRef psfi As SHFILEINFO,
                                   ByVal cbFileInfo As Integer,
                                   ByVal uFlags As Integer) As IntPtr
    End Function

    <DllImportAttribute("user32.dll", SetLastError:=True)>
    Private Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Public Function GetIcon(ByVal fileName As String) As Icon
        Try
            Dim fi As New SHFILEINFO()

            ' Both strings are filled to their SizeConst lengths so the marshaller has full-size
            ' buffers for the shell to write the display and type names into.
            fi.szDisplayName = New String(Chr(0), 260)
            fi.szTypeName = New String(Chr(0), 80)

            ' SHGFI_USEFILEATTRIBUTES makes the shell answer from the name's extension alone, so
            ' the file need not exist. The return value is ignored, and any exception from here on
            ' is swallowed, so the function returns Nothing.
            SHGetFileInfo(fileName, 0, fi, Marshal.SizeOf(fi), SHGFI_ICON Or SHGFI_USEFILEATTRIBUTES Or SHGFI_SMALLICON)

            Dim shellIcon As Icon = Icon.FromHandle(fi.hIcon)
            ' The clone is what gets returned, because the shell's handle is destroyed just below.
            ' The caller must dispose the returned icon.
            Dim ownedIcon As Icon = CType(shellIcon.Clone(), Icon)
            shellIcon.Dispose()
            DestroyIcon(fi.hIcon)
            Return ownedIcon

        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    Public Function GetBitmapForExtension(ByVal extension As String) As Bitmap
        ' The extension is expected without its dot, so "txt" becomes the placeholder name
        ' "a.txt".
        Dim fileIcon As Icon = ModIcons.GetIcon("a." & extension)
        If fileIcon Is Nothing Then
            Return Nothing
        End If
        Dim bmp As Bitmap = fileIcon.ToBitmap
        fileIcon.Dispose()
        Return bmp
    End Function

End Module
