''' <summary>
''' Finds road shapefiles under MapFolder whose extent contains a position and lets the user pick
''' one when several match. GetMapNames is the entry point. It calls GetMapList, then either returns
''' a single match directly or fills the list box and shows this form modally. The OK and Cancel
''' handlers set MapChosen, which GetMapNames reads after ShowDialog returns. The chosen roads.shp
''' path is then expanded into a tab-separated list of every .shp file in its folder.
''' </summary>
Public Class frmMapSelect
    Dim iMessageType As Integer = 1 'default
    Dim MapChosen As Boolean = False

    Private Sub frmMapSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Font = New System.Drawing.Font(Me.Font.Name, MenuFontSize)
        ResetFontSize(Me)
    End Sub


    Public Function GetMapNames(ByVal Lat As Double, ByVal Lng As Double, Optional ByVal MessageType As Integer = 1) As String
        If MessageType = 1 Then
            Label1.Text = "Your location is not on the current map.  The maps below are on your computer and contain your location.  Select a map in the list to load it now."
        Else
            Label1.Text = "The maps below are on your computer and contain your location.  Select a map in the list to load it now."
        End If

        ' An empty result means no map covered the position or the user did not pick exactly one.
        GetMapNames = ""

        Dim vMapNames() As String = GetMapList(Lat, Lng)
        If vMapNames.Length = 1 Then
            GetMapNames = vMapNames(0)
        ElseIf vMapNames.Length > 1 Then
            'populate and show the listbox if more than one
            For Each sMapName In vMapNames
                ListBox1.Items.Add(sMapName)
            Next
            ' Blocks until OK or Cancel sets DialogResult, which closes the modal form.
            Me.ShowDialog()
            ' MapChosen is true only with exactly one selection, so SelectedIndex is valid; list
            ' order matches vMapNames.
            If MapChosen Then GetMapNames = vMapNames(ListBox1.SelectedIndex)
        End If

        'now convert from ...roads.shp to a list from that folder
        If GetMapNames.Length > 0 Then
            ' Example: a folder holding roads.shp and rivers.shp yields both full paths joined by
            ' one tab, in the order GetFiles returns them.
            Dim sList() As String = System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(GetMapNames), "*.shp", System.IO.SearchOption.TopDirectoryOnly)
            GetMapNames = ""
            For Each sItem In sList
                If GetMapNames.Length > 0 Then GetMapNames &= vbTab
                GetMapNames &= sItem
            Next
        End If

    End Function

    Private Function GetMapList(ByVal Lat As Double, ByVal Lng As Double) As String()
        'this routine scrolls through all of the map files looking for maps that cover position Lat Lng.  It returns all files found
        Dim vMapNames() As String = {}
        Dim I As Integer = 0

        'find maps contianing point
        Dim sList() As String = System.IO.Directory.GetFiles(MapFolder, "roads.shp", System.IO.SearchOption.AllDirectories)
        If sList.Length > 0 Then
            ' One map control is reused for every file and cleared before each load, so Extent
            ' reflects only the current file.
            Dim MyMap As New EGIS.Controls.SFMap
            For Each item In sList
                MyMap.ClearShapeFiles()
                Try
                    ' A file that throws while loading or measuring is skipped by the empty Catch.
                    MyMap.AddShapeFile(item, "ShapeFile", "")
                    ' X and Width span longitude, and Y and Height span latitude, so Lat is tested
                    ' against the vertical range.
                    Dim minX As Double = MyMap.Extent.X
                    Dim maxX As Double = MyMap.Extent.X + MyMap.Extent.Width
                    Dim minY As Double = MyMap.Extent.Y
                    Dim maxY As Double = MyMap.Extent.Y + MyMap.Extent.Height
                    'look for a contained point
                    If InBetween(Lat, minY, maxY) And InBetween(Lng, minX, maxX) Then
                        'add the map
                        ReDim Preserve vMapNames(I)
                        ' ReDim Preserve grows the array by one per match and keeps earlier
                        ' entries.
                        vMapNames(I) = item
                        I += 1
                    End If
                Catch ex As Exception
                End Try
            Next
            MyMap.ClearShapeFiles()
            MyMap.Dispose()
        End If

        GetMapList = vMapNames
    End Function


    Private Sub bttnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnOk.Click
        ' MapChosen is True only when exactly one item is selected. With no selection, GetMapNames
        ' returns an empty string.
        MapChosen = ListBox1.SelectedItems.Count = 1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Sub bttnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        MapChosen = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
