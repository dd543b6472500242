' Keeps a shared table of expression texts whose resolution is known ahead of time, preloaded with
' common framework names so they can be found in the table instead of being resolved.
' PopulateCachedResolutions fills it once, and only when resolution caching is switched on. The
' hit and miss counters start at zero and are not changed in this module. All members are
' module-level state shared for the whole run.
Option Strict On
Public Module ModCachedResolutions
    ''' <summary>
    ''' Keys are the exact text of a name, compared case-sensitively by the default Hashtable
    ''' comparer, so "string" or "system.string" would not hit the "String" or "System.String"
    ''' entries.
    ''' </summary>
    Public CachedResolutions As New Hashtable
    ''' <summary>
    ''' Counters are public so other code can count cache hits and misses; nothing in this module
    ''' increments them.
    ''' </summary>
    Public CachedResolutionMatches As Integer = 0
    Public CachedResolutionNonMatches As Integer = 0

    Public Sub PopulateCachedResolutions()
        ' When resolution caching is switched off the table is left empty, so every lookup misses.
        If Not CacheResolutions Then Exit Sub
        ' Guards against a second call: Hashtable.Add throws ArgumentException on a key that
        ' already exists, so refilling a non-empty table would fail on the first entry. It also
        ' means that if other code has already added any entry, the preload is skipped entirely.
        If CachedResolutions.Count <> 0 Then Exit Sub

        With CachedResolutions
            'by looking at the cached resolutions being generated for
            'cs converter found these are the most common resolutions
            'so resolving these via the old method is not
            'necessary.  putting them in the cached resolutions hashtable
            'up front will avoid the call to resolve for all other 
            'known constructs and go right to the cache table.  this
            'will hopefully inprove the speed of the program.

            .Add("resources.GetObject", Nothing) 'the hashtable entry and resolution are both set as we will not attempt to resolve this
            ' Each value is Nothing, so reading an entry with the indexer gives the same Nothing
            ' as a missing key; ContainsKey is the way to tell a preloaded name from an unknown
            ' one.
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
            .Add("MsgBox", Nothing) 'need to make sure this is added after case conversion of method calling arguments in sample app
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
            ' The qualified and short forms are separate keys: a lookup of
            ' System.Drawing.Color.Red hits this entry, while Color.Red hits its own, and
            ' System.Drawing.Color.Blue hits neither.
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
    End Sub
    Public Sub PrintCachedResolutionStatistics()
        ' Exits early when caching is off, matching the guard in PopulateCachedResolutions.
        If Not CacheResolutions Then Exit Sub
    End Sub
End Module
