' Shows a list of JPEG slides and displays the selected one in pbSlide, with the pbLeft and
' pbRight boxes stepping back and forward through the list. On load the list comes from the index
' file in .\SignalID; if that file is absent, it is built from the folder's JPEGs, titled by their
' EXIF description. Drag-and-drop, moving, renaming and removing all edit ListView1 and then call
' SaveSlideList. Closing the form also saves, so the order and titles persist. The arrow boxes
' share three colours that differ only in alpha, for hover and press feedback.
Imports EGIS.Controls
Imports EGIS.Utilities
Imports System.IO
Imports System.IO.Ports
Imports System.Drawing.Imaging
Imports NationalInstruments.VisaNS

Public Class frmSignalID
    ''' <summary>
    ''' Alpha 0 makes an arrow box fully transparent at rest, 127 half-tinted under the pointer and
    ''' 255 opaque while pressed.
    ''' </summary>
    Private pbBackColor As Color = Color.FromArgb(0, 200, 200, 200)
    Private pbOverColor As Color = Color.FromArgb(127, 200, 200, 200)
    Private pbDownColor As Color = Color.FromArgb(255, 200, 200, 200)

    Private Sub frmSignalID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListView1.Items.Clear()

        ' Creating the folder first keeps GetFiles and the later index write from failing on a
        ' first run.
        If Not Directory.Exists(".\SignalID") Then Directory.CreateDirectory(".\SignalID")
        If Not File.Exists(".\SignalID\Index") Then
            Dim Files As String() = Directory.GetFiles(".\SignalID", "*.jpg")
            If Files.Length > 0 Then
                Dim SortedFiles As New List(Of String)
                For Each fileName As String In Files
                    SortedFiles.Add(fileName)
                Next
                ' The default string order sets the initial slide order, so 10.jpg sorts before
                ' 2.jpg.
                SortedFiles.Sort()

                For Each fileName As String In SortedFiles
                    ' GDI+ gets the full path: under Mono it does not read the "\" of a relative one.
                    Dim bmp As New Bitmap(Path.GetFullPath(fileName))

                    Dim ASCII As New System.Text.ASCIIEncoding()
                    Dim PropItems As PropertyItem() = bmp.PropertyItems
                    Dim SlideTitle As String = ""
                    ' The first 0x010E property with a nonzero length wins; the null terminator is
                    ' turned into a space and trimmed away.
                    For n As Integer = 0 To PropItems.Count - 1
                        If PropItems(n).Id = &H10E Then
                            If PropItems(n).Len > 0 Then
                                SlideTitle = ASCII.GetString(PropItems(n).Value).Replace(vbNullChar, " ").Trim()
                                Exit For
                            End If
                        End If
                    Next
                    ' Disposing before the next file releases the file handle and the GDI+ bitmap.
                    bmp.Dispose()

                    ' Without a description, the title falls back to the bare file name, e.g.
                    ' .\SignalID\Tower.jpg gives Tower.
                    If SlideTitle.Length = 0 Then SlideTitle = Path.GetFileNameWithoutExtension(fileName)
                    ' Tag keeps the relative path from GetFiles; SelectedIndexChanged and
                    ' SaveSlideList read it back.
                    ListView1.Items.Add(SlideTitle).Tag = fileName
                Next

                ' Selecting the first item raises SelectedIndexChanged, which shows that slide at
                ' once.
                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True
            End If
        Else
            ' The index file is Base64 of UTF-8 text holding one "title<TAB>path" record per CR.
            ' LF is stripped so CRLF also parses. The trailing CR leaves an empty last element,
            ' which fails the two-field test and is skipped. Records whose image no longer exists
            ' are dropped.
            Dim lines As String() = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(File.ReadAllText(".\SignalID\Index"))).Replace(vbLf, "").Split(vbCr)
            If lines.Length > 0 Then
                For Each line As String In lines
                    Dim fields As String() = line.Split(vbTab)
                    ' A title containing a tab splits into more than two fields, so its record is
                    ' skipped.
                    If fields.Length = 2 AndAlso File.Exists(fields(1)) Then
                        ListView1.Items.Add(fields(0)).Tag = fields(1)
                    End If
                Next

                If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True
            End If
        End If

        ' Both arrow boxes start at the transparent resting colour.
        pbRight.BackColor = pbBackColor
        pbLeft.BackColor = pbBackColor

        ' Lays out the picture and arrows once at load, not only on a later panel resize.
        Call PanelResize(sender, e)
    End Sub

    Private Sub frmSignalID_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Call SaveSlideList()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count = 1 Then
            ' Only a single selection changes the picture; with several items selected, the
            ' previous image stays.
            pbSlide.BackgroundImage = Image.FromFile(Path.GetFullPath(ListView1.SelectedItems(0).Tag))
        End If
    End Sub

    Private Sub pbLeft_MouseEnter(sender As Object, e As EventArgs) Handles pbLeft.MouseEnter
        pbLeft.BackColor = pbOverColor
    End Sub

    Private Sub pbLeft_MouseLeave(sender As Object, e As EventArgs) Handles pbLeft.MouseLeave
        pbLeft.BackColor = pbBackColor
    End Sub

    Private Sub pbLeft_MouseDown(sender As Object, e As MouseEventArgs) Handles pbLeft.MouseDown
        ' With an empty list the press does nothing, not even the pressed colour.
        If ListView1.Items.Count < 1 Then Exit Sub

        pbLeft.BackColor = pbDownColor

        ' With no selection the first slide is chosen; at index 0 the press leaves the selection
        ' as it is.
        If ListView1.SelectedItems.Count < 1 Then
            ListView1.Items(0).Selected = True
        ElseIf ListView1.SelectedIndices(0) > 0 Then
            ListView1.Items(ListView1.SelectedIndices(0) - 1).Selected = True
        End If
    End Sub

    Private Sub pbLeft_MouseUp(sender As Object, e As MouseEventArgs) Handles pbLeft.MouseUp
        ' Releasing returns to the hover colour, since the pointer is still over the box.
        pbLeft.BackColor = pbOverColor
    End Sub

    Private Sub pbRight_MouseEnter(sender As Object, e As EventArgs) Handles pbRight.MouseEnter
        pbRight.BackColor = pbOverColor
    End Sub

    Private Sub pbRight_MouseLeave(sender As Object, e As EventArgs) Handles pbRight.MouseLeave
        pbRight.BackColor = pbBackColor
    End Sub

    Private Sub pbRight_MouseDown(sender As Object, e As MouseEventArgs) Handles pbRight.MouseDown
        If ListView1.Items.Count < 1 Then Exit Sub

        pbRight.BackColor = pbDownColor

        ' Mirrors pbLeft: no selection picks the first slide, and stepping stops at the last
        ' index.
        If ListView1.SelectedItems.Count < 1 Then
            ListView1.Items(0).Selected = True
        ElseIf ListView1.SelectedIndices(0) < ListView1.Items.Count - 1 Then
            ListView1.Items(ListView1.SelectedIndices(0) + 1).Selected = True
        End If
    End Sub

    Private Sub pbRight_MouseUp(sender As Object, e As MouseEventArgs) Handles pbRight.MouseUp
        pbRight.BackColor = pbOverColor
    End Sub

    Private Sub PanelResize(sender As Object, e As EventArgs) Handles SplitContainer1.Panel2.Resize
        ' Keeps a margin equal to the picture's top and left offsets on both sides, floored at 64.
        ' For example, a 500-pixel panel with Top 10 gives a height of 480.
        pbSlide.Height = Math.Max((SplitContainer1.Panel2.Height - 2 * pbSlide.Top), 64)
        pbSlide.Width = Math.Max((SplitContainer1.Panel2.Width - 2 * pbSlide.Left), 64)
        ' Integer division centres the arrows vertically; the right arrow sits 2 pixels in from
        ' the panel's right edge.
        pbLeft.Top = (SplitContainer1.Panel2.Height - pbLeft.Height) \ 2
        pbRight.Top = pbLeft.Top
        pbRight.Left = SplitContainer1.Panel2.Width - pbRight.Width - 2
    End Sub

    Private Sub ListView1_DragEnter(sender As Object, e As DragEventArgs) Handles ListView1.DragEnter
        ' The drop is offered as a copy only if at least one dropped path ends in .jpg, in any
        ' case; otherwise it is refused.
        e.Effect = DragDropEffects.None
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim FileList As String() = e.Data.GetData(DataFormats.FileDrop)
            For Each fileName As String In FileList
                If fileName.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) Then
                    e.Effect = DragDropEffects.Copy
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub ListView1_DragDrop(sender As Object, e As DragEventArgs) Handles ListView1.DragDrop
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
                Dim FileList As String() = e.Data.GetData(DataFormats.FileDrop)
                For Each fileName As String In FileList
                    ' An unreadable image is reported and skipped; the rest are still added and saved.
                    Try
                        If fileName.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) Then
                            Dim bmp As Bitmap = New Bitmap(fileName)
                            Dim ASCII As New System.Text.ASCIIEncoding()
                            Dim PropItems As PropertyItem() = bmp.PropertyItems
                            Dim SlideTitle As String = ""
                            ' The suggested title is the EXIF image description, tag 0x010E.
                            Dim Description As PropertyItem = Array.Find(PropItems, Function(p) p.Id = &H10E)
                            If Description IsNot Nothing Then SlideTitle = ASCII.GetString(Description.Value).Replace(vbNullChar, " ").Trim()
                            bmp.Dispose()

                            ' InputBox returns an empty string on Cancel, so cancelling or
                            ' clearing the title skips that file.
                            SlideTitle = InputBox("Enter a title for this slide.", "Add a Slide", SlideTitle)
                            If SlideTitle.Length > 0 Then
                                ' The slide is appended unless the drop point is over an item. The
                                ' drop coordinates are screen-based, hence PointToClient, and a
                                ' hit item makes the new slide go in before it.
                                Dim Index As Integer = ListView1.Items.Count
                                Dim hti As ListViewHitTestInfo = ListView1.HitTest(ListView1.PointToClient(New Point(e.X, e.Y)))
                                If Not IsNothing(hti) AndAlso Not IsNothing(hti.Item) Then Index = hti.Item.Index
                                ListView1.Items.Insert(Index, SlideTitle).Tag = fileName
                            End If
                        End If
                    Catch ex As Exception
                        Sam.ShowMessage(fileName & vbCrLf & ex.Message, MsgBoxStyle.Critical, Sam.AppName)
                    End Try
                Next
                ' Saved once after every dropped file has been handled.
                Call SaveSlideList()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveSlideList()
        ' Builds one title, tab, path, CR record per item in list order, e.g. Tower, a tab,
        ' .\SignalID\Tower.jpg and a CR. This is the format the load path splits.
        Dim lines As String = ""
        For Each item As ListViewItem In ListView1.Items
            lines &= item.Text & vbTab & item.Tag & vbCr
        Next

        ' The whole index is rewritten each time, as Base64 of the UTF-8 text.
        File.WriteAllText(".\SignalID\Index", Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(lines)))
    End Sub

    Private Sub MoveSlideUpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveSlideUpToolStripMenuItem.Click
        If ListView1.SelectedItems.Count <> 1 Then Return
        If ListView1.SelectedItems(0).Index <= 0 Then Return

        Dim i1 As Integer = ListView1.SelectedItems(0).Index
        Dim i2 As Integer = i1 - 1
        ' The two neighbours are swapped by storing clones, because one item instance cannot stand
        ' at two positions at once.
        Dim lvi As ListViewItem = ListView1.Items(i2).Clone()
        ListView1.Items(i2) = ListView1.Items(i1).Clone()
        ListView1.Items(i1) = lvi

        Call SaveSlideList()

        ' Re-selects the moved slide at its new position so repeated moves keep following it.
        ListView1.Items(i2).Selected = True
    End Sub

    Private Sub MoveSlideDownToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveSlideDownToolStripMenuItem.Click
        If ListView1.SelectedItems.Count <> 1 Then Return
        If ListView1.SelectedItems(0).Index >= ListView1.Items.Count - 1 Then Return

        Dim i1 As Integer = ListView1.SelectedItems(0).Index
        Dim i2 As Integer = i1 + 1
        Dim lvi As ListViewItem = ListView1.Items(i2).Clone()
        ListView1.Items(i2) = ListView1.Items(i1).Clone()
        ListView1.Items(i1) = lvi

        Call SaveSlideList()

        ' Same swap as moving up, one position toward the end.
        ListView1.Items(i2).Selected = True
    End Sub

    Private Sub RenameSlideToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameSlideToolStripMenuItem.Click
        If ListView1.SelectedItems.Count <> 1 Then Return

        Dim SlideTitle As String = ListView1.SelectedItems(0).Text
        SlideTitle = InputBox("Enter a title for this slide.", "Rename Slide", SlideTitle)
        ' An empty or cancelled title keeps the old text; the list is saved either way.
        If SlideTitle.Length > 0 Then ListView1.SelectedItems(0).Text = SlideTitle

        Call SaveSlideList()
    End Sub

    Private Sub RemoveSlideToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveSlideToolStripMenuItem.Click
        If ListView1.SelectedItems.Count <= 0 Then Return
        ' Removes every selected slide, but only after OK is chosen.
        If MsgBox("Remove selected slide(s)?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Return

        ' Remembers the first selected position so a neighbouring slide can be selected after
        ' removal.
        Dim index As Integer = ListView1.SelectedItems(0).Index

        For Each item As ListViewItem In ListView1.SelectedItems
            ListView1.Items.Remove(item)
        Next

        ' Min clamps to the new end; for example, removing the last of five slides (index 4)
        ' selects index 3.
        If ListView1.Items.Count > 0 Then ListView1.Items(Math.Min(index, ListView1.Items.Count - 1)).Selected = True

        Call SaveSlideList()
    End Sub

End Class
