' A small stand-in for Windows' file explorer (explorer.exe), written from this project's caller
' (the tab menu's Open Containing Folder): given a file's path, a window titled with the file's
' folder lists the folder's subfolders and files with that file selected; given a folder, it lists
' that folder.

Module Explorer

    Sub Main(ByVal args() As String)
        Dim path As String = args(0)
        Dim folder As String = If(IO.Directory.Exists(path), path, IO.Path.GetDirectoryName(path))
        Dim list As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False}
        list.Columns.Add("Name", 300)
        list.Columns.Add("Type", 120)
        For Each entry As String In IO.Directory.GetDirectories(folder).OrderBy(Function(d) d).Concat(IO.Directory.GetFiles(folder).OrderBy(Function(f) f))
            Dim item As ListViewItem = list.Items.Add(IO.Path.GetFileName(entry))
            item.SubItems.Add(If(IO.Directory.Exists(entry), "File folder", "File"))
            item.Selected = (entry = path)
        Next
        Dim window As New Form With {.Text = folder, .Width = 460, .Height = 360}
        window.Controls.Add(list)
        Application.Run(window)
    End Sub

End Module
