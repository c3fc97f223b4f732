''' <summary>
''' Loads base station records from a delimited text file into a list view and writes them as marker
''' shapes into BaseStations.shp under Folder. The caller sets Folder and the bounds before showing
''' the form; the bounds are used only when clipping is checked. The Open button and the clip
''' checkbox both call OpenFile4Import, which rebuilds the list. The create button reads each row's
''' four columns back from the list, and the outcome is reported through DialogResult.
''' </summary>
Public Class frmImportBS
    Public MinX As Double = 0
    Public MinY As Double = 0
    Public MaxX As Double = 0
    Public MaxY As Double = 0
    ''' <summary>
    ''' Output directory for the shape file; a backslash and the file name are appended to it.
    ''' </summary>
    Public Folder As String = ""

    Private Sub frmImportBS_Load(sender As Object, e As EventArgs) Handles Me.Load
        Font = New Font(Font.Name, MenuFontSize)
        Sam.ResetFontSize(Me)

        ' The client width minus 30 pixels is split 25/25/50 percent; a width of 430 gives 100,
        ' 100 and 200.
        colLatitude.Width = 0.25 * (lvBaseStations.ClientSize.Width - 30)
        colLongitude.Width = 0.25 * (lvBaseStations.ClientSize.Width - 30)
        colName.Width = 0.50 * (lvBaseStations.ClientSize.Width - 30)

        Dim txt As String = "Base station locations can be imported and added as an overlay to OSM map files. "
        txt &= "To do so, you must prepare a text file with the base station coordinates and a descriptive name. "
        txt &= "Each line in the file must contain a single base station record, and each field in the file should be separated by a tab. "
        txt &= "View the Help file for more information on the required file format."
        lblInstructions.Text = txt
    End Sub

    Private Sub bttnOpen_Click(sender As Object, e As EventArgs) Handles bttnOpen.Click
        Dim ofd As New OpenFileDialog()
        ofd.Title = "Select base station list file."
        ofd.Filter = "Supported file types|*.txt;*.lst"
        ofd.FilterIndex = 1
        ' The textbox holds either the last chosen file path or the folder set by double-clicking
        ' it.
        If txtImportFile.Text.Length > 0 Then
            ofd.InitialDirectory = txtImportFile.Text
        Else
            ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If

        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportFile.Text = ofd.FileName
            OpenFile4Import(ofd.FileName)
            bttnCreateShapeFile.Enabled = lvBaseStations.Items.Count > 0
            ' With clipping off, an empty list is not reported here.
            If lvBaseStations.Items.Count = 0 And chkClip.Checked = True Then ShowMessage("No base stations were found for the current map boundaries.", MsgBoxStyle.Information, AppName)
        End If
    End Sub

    Private Sub OpenFile4Import(Filename As String)
        If Not IO.File.Exists(Filename) Then
            ShowMessage("File not found." & vbCrLf & Filename, MsgBoxStyle.Critical, AppName)
            Exit Sub
        End If

        'Import base stations from selected file
        Dim cLat As Double = 0
        Dim cLon As Double = 0
        Dim Direction As Single
        ' Lines(0) is never imported and is treated as a header, so a file needs at least two
        ' lines to produce any rows.
        Dim Lines As String() = IO.File.ReadAllLines(Filename)
        lvBaseStations.Items.Clear()
        If Lines.Length > 1 Then
            Dim fields As String()   'base station data is inserted in a 3-element string array
            Dim sep As Char = Nothing  'record field separator, detected below
            Dim itm As ListViewItem

            'first validated the field separator
            fields = Lines(1).Split(CChar(vbTab))
            If fields.Length = 3 Or fields.Length = 4 Then
                If IsNumeric(fields(0)) AndAlso IsNumeric(fields(1)) Then sep = CChar(vbTab)
            End If
            ' If no candidate matched, sep stays the null character, so every later split returns
            ' one field and no row is added.
            If sep = Nothing Then
                fields = Lines(1).Split(CChar(";"))
                If fields.Length = 3 Or fields.Length = 4 Then
                    If IsNumeric(fields(0)) AndAlso IsNumeric(fields(1)) Then sep = CChar(";")
                End If
                If sep = Nothing Then
                    fields = Lines(1).Split(CChar(","))
                    If fields.Length = 3 Or fields.Length = 4 Then
                        If IsNumeric(fields(0)) AndAlso IsNumeric(fields(1)) Then sep = CChar(",")
                    End If
                End If
            End If

            'Cycle through the rest of the records, make sure they contain the correct number of fields
            'and lon/lat values are numbers, and import all those records to the ListView control
            For i As Integer = 1 To Lines.Length - 1
                ' Each line is checked on its own: fewer than 3 fields skips it, and fields after
                ' the fourth are ignored.
                fields = Lines(i).Split(sep)
                If fields.Length >= 3 Then
                    cLat = rVal(fields(0))
                    cLon = rVal(fields(1))

                    ' The first field is latitude and is tested against the Y bounds; the second
                    ' is longitude, tested against the X bounds.
                    If chkClip.Checked = False Or (InBetween(cLat, MinY, MaxY) AndAlso InBetween(cLon, MinX, MaxX)) Then
                        ' Coordinates are stored as text with six decimals; the shape export
                        ' parses this text again.
                        itm = lvBaseStations.Items.Add(cLat.ToString("0.000000"))
                        itm.SubItems.Add(cLon.ToString("0.000000"))
                        itm.SubItems.Add(fields(2))
                        ' The direction column is optional. A missing or unparsable value is
                        ' stored as "0", so SubItems(3) always exists for the export.
                        If fields.Length > 3 AndAlso Single.TryParse(fields(3), Direction) Then
                            itm.SubItems.Add(Direction.ToString)
                        Else
                            itm.SubItems.Add("0")
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub bttnClose_Click(sender As Object, e As EventArgs) Handles bttnClose.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub bttnCreateShapeFile_Click(sender As Object, e As EventArgs) Handles bttnCreateShapeFile.Click
        Dim ShapeFile As New ArcViewShapeFileDLL.ShapeFiles
        Cursor = Cursors.WaitCursor
        ' The form is not re-enabled because setting DialogResult at the end closes it.
        Enabled = False

        With ShapeFile
            .OpenShape(Folder & "\BaseStations.shp", 1, 5)
            ' The type and name fields are later addressed as ShapeFields(1) and ShapeFields(2),
            ' in the order they are created.
            .ShapeFields.CreateField("type", 10, 16)
            .ShapeFields.CreateField("name", 10, 64)
            .AppendFieldDefs()

            ' The radius is added straight to the coordinates, so it is in degrees.
            Dim BSMarkerRadius As Single = 0.0012
            Dim cLon As Double
            Dim cLat As Double
            Dim cDirection As Double

            For Each BS As ListViewItem In lvBaseStations.Items
                cLat = rVal(BS.SubItems(0).Text)
                cLon = rVal(BS.SubItems(1).Text)
                cDirection = rVal(BS.SubItems(3).Text)
                ' Each marker path starts at the centre and draws three sectors 120 degrees apart:
                ' a front arc from -30 to +30 around the direction, then a right arc and a left
                ' arc, returning to the centre between them.
                .Vertices.AddVertice(cLon, cLat)

                For Each angle As Single In {-30, -10, 0, 10, 30}
                    Dim ang As Double = angle + cDirection
                    ' Sine offsets longitude and cosine offsets latitude, so angles run clockwise
                    ' from north. With direction 0 and angle 90, this gives lon + 0.0012 at the
                    ' same latitude, which is due east.
                    .Vertices.AddVertice(cLon + BSMarkerRadius * Math.Sin(ang * Math.PI / 180), cLat + BSMarkerRadius * Math.Cos(ang * Math.PI / 180))
                    If angle = 0 Then
                        ' At the middle of the front arc the path returns to the centre and back
                        ' to the tip, drawing a spoke that shows the direction.
                        .Vertices.AddVertice(cLon, cLat)
                        .Vertices.AddVertice(cLon + BSMarkerRadius * Math.Sin(ang * Math.PI / 180), cLat + BSMarkerRadius * Math.Cos(ang * Math.PI / 180))
                    End If
                Next
                .Vertices.AddVertice(cLon, cLat)

                For Each angle As Single In {90, 110, 120, 130, 150}   'right arc
                    Dim ang As Double = angle + cDirection
                    .Vertices.AddVertice(cLon + BSMarkerRadius * Math.Sin(ang * Math.PI / 180), cLat + BSMarkerRadius * Math.Cos(ang * Math.PI / 180))
                Next
                .Vertices.AddVertice(cLon, cLat)

                For Each angle As Single In {210, 230, 240, 250, 270}  'left arc
                    Dim ang As Double = angle + cDirection
                    .Vertices.AddVertice(cLon + BSMarkerRadius * Math.Sin(ang * Math.PI / 180), cLat + BSMarkerRadius * Math.Cos(ang * Math.PI / 180))
                Next

                ' Each list row becomes one shape whose name comes from the third column.
                .ShapeFields(1).Value = "basestation"
                .ShapeFields(2).Value = BS.SubItems(2).Text
                .CreateShape()
            Next
        End With

        ShapeFile = Nothing
        Cursor = Cursors.Default
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub txtImportFile_DoubleClick(sender As Object, e As EventArgs) Handles txtImportFile.DoubleClick
        ' Only the folder is placed in the textbox, not the file, so the Open dialog starts there.
        If IO.File.Exists("C:\My Programs\BSMapper\basestation.lst") Then
            txtImportFile.Text = "C:\My Programs\BSMapper"
        End If
    End Sub

    Private Sub chkClip_CheckedChanged(sender As Object, e As EventArgs) Handles chkClip.CheckedChanged
        'Update Listview if this checkbox changes
        If IO.File.Exists(txtImportFile.Text) Then
            OpenFile4Import(txtImportFile.Text)
            bttnCreateShapeFile.Enabled = lvBaseStations.Items.Count > 0
        End If
    End Sub
End Class
