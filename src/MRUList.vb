''' <summary>
''' The most recently used files, newest first, shown as numbered entries of a menu and kept in
''' the registry under the application's name. Clicking an entry raises OpenFile.
''' </summary>
Friend Class MRUList

    Public Event OpenFile(ByVal file_name As String)

    Private AppName As String
    Private Menu As ToolStripMenuItem
    Private MaxEntries As Integer
    Private ReadOnly FileNames As New List(Of String)

    Public Sub Init(ByVal appName As String, ByVal menu As ToolStripMenuItem, ByVal maxEntries As Integer)
        Me.AppName = appName
        Me.Menu = menu
        Me.MaxEntries = maxEntries
        FileNames.Clear()
        For i As Integer = 1 To maxEntries
            Dim FileName As String = GetSetting(appName, "MRUList", "File" & i, "")
            If FileName.Length > 0 Then FileNames.Add(FileName)
        Next
        ShowEntries()
    End Sub

    ''' <summary>
    ''' Puts the file at the top of the list, dropping its older entry and any beyond MaxEntries.
    ''' </summary>
    Public Sub Add(ByVal fileName As String)
        FileNames.RemoveAll(Function(f) String.Equals(f, fileName, StringComparison.OrdinalIgnoreCase))
        FileNames.Insert(0, fileName)
        If FileNames.Count > MaxEntries Then FileNames.RemoveRange(MaxEntries, FileNames.Count - MaxEntries)
        For i As Integer = 1 To MaxEntries
            If i <= FileNames.Count Then
                SaveSetting(AppName, "MRUList", "File" & i, FileNames(i - 1))
            Else
                SaveSetting(AppName, "MRUList", "File" & i, "")
            End If
        Next
        ShowEntries()
    End Sub

    Private Sub ShowEntries()
        Menu.DropDownItems.Clear()
        For i As Integer = 0 To FileNames.Count - 1
            Dim Item As New ToolStripMenuItem("&" & (i + 1) & " " & FileNames(i))
            Item.Tag = FileNames(i)
            AddHandler Item.Click, AddressOf Entry_Click
            Menu.DropDownItems.Add(Item)
        Next
        Menu.Enabled = FileNames.Count > 0
    End Sub

    Private Sub Entry_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent OpenFile(CStr(CType(sender, ToolStripMenuItem).Tag))
    End Sub

End Class
