Option Explicit On 
Option Strict On

Imports System.IO

''' <summary>
''' Holds names that resolve often, keyed by their source text. Every entry is added with a Nothing
''' value.
''' </summary>
Public Module ModCachedResolutions


    ''' <summary>
    ''' Hashtable keys compare by exact, case-sensitive text, so "String" and "System.String" are
    ''' separate entries.
    ''' </summary>
    Public CachedResolutions As New Hashtable
    ''' <summary>
    ''' Counts cache hits and starts at zero. It is a public module field, so any code in the
    ''' project can read or reset it. PopulateCachedResolutions never changes it.
    ''' </summary>
    Public CachedResolutionMatches As Integer = 0
    ''' <summary>
    ''' Pairs with CachedResolutionMatches and also starts at zero. Filling the table leaves both
    ''' counters as they are.
    ''' </summary>
    Public CachedResolutionNonMatches As Integer = 0

    ''' <summary>
    ''' Fills the table only when CacheResolutions is on and the table is still empty. A second call
    ''' therefore adds nothing, which matters because Hashtable.Add throws ArgumentException on a
    ''' duplicate key.
    ''' </summary>
    Public Sub PopulateCachedResolutions()
        ' When CacheResolutions is False, no key is added and any existing contents of the table
        ' stay as they are.
        If CacheResolutions Then
            ' Skipping a non-empty table keeps repeated calls from re-adding keys that are already
            ' present.
            If CachedResolutions.Count = 0 Then
                ' Every Add below goes to the same shared Hashtable, and no key is repeated across
                ' the list. A successful call therefore leaves Count at 100, and the Count = 0
                ' test skips the block on every later call.
                With CachedResolutions
                    ' Each key in this list must appear only once. A repeated name would make Add
                    ' throw partway through, leaving the table half filled.
                    .Add("resources.GetObject", Nothing)
                    ' The Hashtable indexer returns Nothing both for a missing key and for these
                    ' entries. ContainsKey is the only way to tell whether a name is present.
                    .Add("String", Nothing)
                    .Add("resources.GetString", Nothing)
                    .Add("Object", Nothing)
                    .Add("Integer", Nothing)
                    .Add("Type", Nothing)
                    .Add("Boolean", Nothing)
                    .Add("MessageBox.Show", Nothing)
                    .Add("AssemblyCopyrightAttribute", Nothing)
                    .Add("AssemblyProductAttribute", Nothing)
                    .Add("AssemblyDescriptionAttribute", Nothing)
                    .Add("AssemblyTitleAttribute", Nothing)
                    .Add("AssemblyCompanyAttribute", Nothing)
                    .Add("MessageBoxButtons.OK", Nothing)
                    .Add("String.Format", Nothing)
                    .Add("Decimal", Nothing)
                    .Add("Byte", Nothing)
                    ' Bare names such as MsgBox, IsNumeric and IsNothing match only text written
                    ' with no qualifier in front.
                    .Add("MsgBox", Nothing)
                    .Add("ArrayList", Nothing)
                    .Add("Char", Nothing)
                    .Add("MessageBoxIcon.Stop", Nothing)
                    .Add("MessageBoxIcon.Error", Nothing)
                    .Add("String.Empty", Nothing)
                    .Add("MsgBoxStyle.Critical", Nothing)
                    .Add("Short", Nothing)
                    .Add("MessageBoxIcon.Information", Nothing)
                    .Add("Debug.Assert", Nothing)
                    .Add("MsgBoxStyle.OKOnly", Nothing)
                    .Add("Double", Nothing)
                    .Add("Application.DoEvents", Nothing)
                    ' A dotted chain is stored and matched as one whole string, not by prefix.
                    ' This key and "DateTime.Now" below are separate entries, and a longer chain
                    ' such as "DateTime.Now.Ticks" matches neither.
                    .Add("DateTime.Now.ToLongTimeString", Nothing)
                    .Add("System.String", Nothing)
                    .Add("DialogResult.OK", Nothing)
                    .Add("Single", Nothing)
                    .Add("Color.MidnightBlue", Nothing)
                    .Add("Trace.WriteLine", Nothing)
                    .Add("Console.WriteLine", Nothing)
                    .Add("Console.Out.WriteLine", Nothing)
                    .Add("MessageBoxIcon.Exclamation", Nothing)
                    .Add("Color.Lavender", Nothing)
                    .Add("FontStyle.Bold", Nothing)
                    .Add("IsNumeric", Nothing)
                    .Add("Int32", Nothing)
                    .Add("Holder.ActiveControl", Nothing)
                    .Add("Color.White", Nothing)
                    .Add("MsgBoxStyle.Exclamation", Nothing)
                    .Add("Int64", Nothing)
                    .Add("Color.GhostWhite", Nothing)
                    .Add("Color.Red", Nothing)
                    .Add("TreeView.Nodes", Nothing)
                    ' The fully qualified form is a key of its own, apart from "Color.Red" above.
                    ' Code that looks up one spelling will not find the other.
                    .Add("System.Drawing.Color.Red", Nothing)
                    .Add("DateTime.Now", Nothing)
                    .Add("Color.Black", Nothing)
                    .Add("Trace.Listeners", Nothing)
                    .Add("IsNothing", Nothing)
                    .Add("Application.Exit", Nothing)
                    .Add("Color.RoyalBlue", Nothing)
                    .Add("Color.FromArgb", Nothing)
                    .Add("MsgBoxResult.Yes", Nothing)
                    .Add("Color.Blue", Nothing)
                    .Add("DragDropEffects.Copy", Nothing)
                    .Add("SqlDbType.Int", Nothing)
                    .Add("Threading.Thread.CurrentThread.GetHashCode", Nothing)
                    .Add("Response.Redirect", Nothing)
                    .Add("CommandType.StoredProcedure", Nothing)
                    .Add("Debug.Listeners", Nothing)
                    .Add("File.Exists", Nothing)
                    .Add("Color.WhiteSmoke", Nothing)
                    .Add("Brushes.Black", Nothing)
                    .Add("Cursors.WaitCursor", Nothing)
                    .Add("Cursors.Default", Nothing)
                    .Add("MsgBoxStyle.YesNo", Nothing)
                    .Add("Color.Teal", Nothing)
                    .Add("FontStyle.Regular", Nothing)
                    .Add("DataFormats.Text", Nothing)
                    .Add("Clipboard.GetDataObject", Nothing)
                    .Add("MsgBoxStyle.YesNoCancel", Nothing)
                    .Add("ParentForm.Invalidate", Nothing)
                    .Add("Debug.Fail", Nothing)
                    ' "Trace.Listeners" is also a key. Each key is looked up only by its exact
                    ' text, so this entry covers just the full "Trace.Listeners.Add" string.
                    .Add("Trace.Listeners.Add", Nothing)
                    .Add("MsgBoxResult.Cancel", Nothing)
                    .Add("System.Collections.IEnumerator", Nothing)
                    .Add("WebRequest.Create", Nothing)
                    .Add("ControlChars.Quote", Nothing)
                    .Add("Process.Start", Nothing)
                    .Add("File.Open", Nothing)
                    .Add("Writer.WriteLine", Nothing)
                    .Add("Color.Green", Nothing)
                    .Add("DragDropEffects.Move", Nothing)
                    .Add("ClientSize.Height", Nothing)
                    .Add("Color.Bisque", Nothing)
                    .Add("Clipboard.SetDataObject", Nothing)
                    .Add("Int16", Nothing)
                    .Add("ClientSize.Width", Nothing)
                    .Add("MdiClient.LayoutMdi", Nothing)
                    .Add("Color.PaleGreen", Nothing)
                    .Add("Server.MapPath", Nothing)
                    .Add("Image.FromStream", Nothing)
                    .Add("DialogResult.Yes", Nothing)
                    .Add("PictureBoxSizeMode.CenterImage", Nothing)
                End With
            End If
        End If
    End Sub

    Public Sub PrintCachedResolutionStatistics()
        If CacheResolutions Then
        End If
    End Sub


End Module
