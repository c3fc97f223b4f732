Imports Microsoft.Win32
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Readers
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers
Imports VisionHunter

''' <summary>The Settings > Map Source jobs and the TDOA window, on map files each test writes.</summary>
Public Class MapTests
    Inherits MainWindowTest

    ' The test's map folder (Sam.MapFolder), with a map of 10-10.2 E, 50-50.1 N in Town.
    Private ReadOnly folder As String = Ui.TempFolder()
    ''' <summary>
    ''' Every test's base map lives in the Town subfolder of the test's folder.
    ''' </summary>
    Private ReadOnly town As String = Path.Combine(folder, "Town")

    ' The map settings closing saves; they are put back before closing.
    Private Shared ReadOnly MapFields As String() = {"MapSource", "MapFiles", "ImageMapFile", "strBSColor", "clrBSColor", "AutoCentering"}

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with its own roads.shp
    ''' covering 10-10.2 E, 50-50.1 N.
    ''' </summary>
    Public Sub New()
        WriteLines(Path.Combine(town, "roads.shp"), {10.0, 50.0, 10.2, 50.1})
    End Sub

    Private Sub WithMainWindow(test As Action(Of frmVision))
        ' The map folder is switched before the window starts, so the window sees only this test's
        ' maps.
        Dim savedFolder As String = Sam.MapFolder
        Sam.MapFolder = folder
        Dim main As frmVision = Ui.StartMainWindow()
        ' Values are captured right after start, so the Finally block can put back what the window
        ' had on opening.
        Dim saved As Object() = MapFields.Select(Function(f) Ui.Field(main, f)).ToArray()
        Try
            test(main)
        Finally
            For i As Integer = 0 To MapFields.Length - 1
                Ui.SetField(main, MapFields(i), saved(i))
            Next
            Ui.CloseMainWindow(main)
            ' The global map folder is put back only after closing, even if the test throws.
            Sam.MapFolder = savedFolder
        End Try
    End Sub

    ' Each line is longitude, latitude pairs.
    Private Shared Sub WriteLines(file As String, ParamArray lines As Double()())
        ' The folder is created first because the shapefile writer needs it to exist.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' Each file is a polyline shapefile with one 20-character "name" field.
        Using writer As ShapefileWriter = Shapefile.OpenWrite(file, New ShapefileWriterOptions(ShapeType.PolyLine, New DbfCharacterField("name", 20)))
            For Each line As Double() In lines
                ' Values are paired as (line(2i), line(2i+1)). Integer division drops an odd
                ' trailing value, so {10, 50, 10.2, 50.1} gives two coordinates.
                Dim points = Enumerable.Range(0, line.Length \ 2).Select(Function(i) New Coordinate(line(2 * i), line(2 * i + 1)))
                writer.Geometry = New GeometryFactory().CreateLineString(points.ToArray())
                ' Every record is named "road".
                writer.Fields(0).Value = "road"
                writer.Write()
            Next
        End Using
    End Sub

    Private Shared Function OpenMap(main As frmVision, file As String) As List(Of String)
        ' OpenMap clicks the user-provided map item and answers its file dialog with the given
        ' path. It returns the list from WithDialogs.
        Return Ui.WithDialogs(Sub() main.OpenSourceMapsUserProvidedToolStripMenuItem.PerformClick(), Ui.ChooseFile(file))
    End Function

    Private Shared Function StationOverlay(main As frmVision) As EGIS.ShapeFileLib.RenderSettings
        ' The station layer's settings are read anew on each call, so they reflect any
        ' recolouring.
        Return DirectCast(Ui.Field(main, "BS_Shapefile"), EGIS.ShapeFileLib.ShapeFile).RenderSettings
    End Function

    Private Shared Function Rounded(ParamArray values As Double()) As IEnumerable(Of Double)
        ' Rounding to 9 places keeps floating-point noise from failing exact comparisons.
        Return values.Select(Function(v) Math.Round(v, 9))
    End Function

    <Fact>
    Public Sub OpenSourceMapLoadsItsFolderAndTheOverlayFollowsTheMapThroughZoomCentreAndDrag()
        ' Water runs from 10.1 to 10.4 E at 50.05 N, widening the folder's extent to 10.0-10.4 E.
        WriteLines(Path.Combine(town, "water.shp"), {10.1, 50.05, 10.4, 50.05})
        WithMainWindow(Sub(main)
            Dim map As EGIS.Controls.SFMap = main.easyGISMap
            OpenMap(main, Path.Combine(town, "roads.shp"))
            ' Every .shp of the folder is loaded, centred on their extent.
            Assert.True(map.Visible AndAlso map.ShapeFileCount = 2)
            ' The extent is 0.4 wide from 10.0 and 0.1 high from 50.0, because the water line lies
            ' inside the roads' latitude span.
            Assert.Equal({10.0, 50.0, 0.4, 0.1}, Rounded(map.Extent.X, map.Extent.Y, map.Extent.Width, map.Extent.Height))
            Assert.Equal({10.2, 50.05}, Rounded(map.CentrePoint2D.X, map.CentrePoint2D.Y))
            ' The overlay's metres per pixel lie between the map's east-west and north-south ones.
            Dim ew As Double = (Sam.MapLX - Sam.MapUX) * Sam.MetersPerDegreeLng / map.Width
            Dim ns As Double = (Sam.MapUY - Sam.MapLY) * Sam.MetersPerDegreeLat / map.Height
            Assert.InRange(Sam.MetersPerPixel, Math.Min(ew, ns), Math.Max(ew, ns))

            Dim zoom As Double = map.ZoomLevel
            main.bttnPlus.PerformClick()
            Assert.Equal(2 * zoom, map.ZoomLevel)
            ' Zoom is pixels per degree here: the width divided by the zoom equals the overlay's
            ' longitude span.
            Assert.Equal(map.Width / map.ZoomLevel, Sam.MapLX - Sam.MapUX, 9)
            main.bttnMinus.PerformClick()
            Assert.Equal(zoom, map.ZoomLevel)

            ' Auto-centre puts the vehicle in the middle; a lat/lng is drawn where the map shows it.
            main.MobileLatitude = 50.02 * Math.PI / 180
            main.MobileLongitude = 10.3 * Math.PI / 180
            main.bttnAutoCenter.PerformClick()
            Assert.Equal({10.3, 50.02}, Rounded(map.CentrePoint2D.X, map.CentrePoint2D.Y))
            Dim lat As Double = 50.04, lng As Double = 10.25
            ' Both arguments are overwritten with pixel coordinates: lng becomes x and lat becomes
            ' y.
            main.ConvertLatLngDecimal2Pixels(lat, lng)
            Dim shown As EGIS.ShapeFileLib.PointD = map.PixelCoordToGisPoint(New Drawing.Point(CInt(lng), CInt(lat)))
            ' The error in degrees times zoom gives pixels. 1.5 pixels allows for CInt rounding.
            Assert.InRange(Math.Abs(shown.X - 10.25) * map.ZoomLevel, 0, 1.5)
            Assert.InRange(Math.Abs(shown.Y - 50.04) * map.ZoomLevel, 0, 1.5)

            ' A drag moves the map; the overlay's bounds follow at the next mouse move.
            Dim left As Double = Sam.MapUX
            ' The left button goes down at x=100 and drags to 200, then is released. A further
            ' buttonless move to 201 updates the overlay.
            For Each e In {("OnMouseDown", MouseButtons.Left, 100), ("OnMouseMove", MouseButtons.Left, 200), ("OnMouseUp", MouseButtons.Left, 200), ("OnMouseMove", MouseButtons.None, 201)}
                Ui.Raise(map, e.Item1, New MouseEventArgs(e.Item2, 1, e.Item3, 100, 0))
            Next
            ' A 100-pixel drag to the right moves the left edge west by 100/zoom degrees.
            Assert.Equal(left - 100 / map.ZoomLevel, Sam.MapUX, 9)
        End Sub)
    End Sub

    <Fact>
    Public Sub OpenSourceMapExtractsAZipIntoTheMapFolderAndTurnsAnOsmIntoShapefilesInCityCountry()
        Dim archive As String = Path.Combine(folder, "City.zip")
        Using zip As New Ionic.Zip.ZipFile()
            ' The archive holds the Town folder, which has only roads.shp here, and is saved as
            ' City.zip.
            zip.AddDirectory(town)
            zip.Save(archive)
        End Using
        ' Two named roads and a closed area, which is left out.
        Dim osm As String = Path.Combine(folder, "city.osm")
        ' Ways 4 and 5 are open named lines. Way 6 ends on its first node, forming the closed
        ' area.
        File.WriteAllText(osm, "<osm version=""0.6""><node id=""1"" lat=""50.0"" lon=""10.0""/><node id=""2"" lat=""50.1"" lon=""10.1""/>" &
            "<node id=""3"" lat=""50.05"" lon=""10.2""/><way id=""4""><nd ref=""1""/><nd ref=""2""/><tag k=""name"" v=""High Street""/>" &
            "<tag k=""highway"" v=""primary""/></way><way id=""5""><nd ref=""2""/><nd ref=""3""/><tag k=""name"" v=""Mill Lane""/></way>" &
            "<way id=""6""><nd ref=""1""/><nd ref=""2""/><nd ref=""3""/><nd ref=""1""/><tag k=""landuse"" v=""forest""/></way></osm>")
        WithMainWindow(Sub(main)
            OpenMap(main, archive)
            ' Only roads.shp is in the archive, so one layer is loaded.
            Assert.Equal(1, main.easyGISMap.ShapeFileCount)
            ' The archive is extracted into a map-folder subfolder named after the zip.
            Assert.Equal(Path.Combine(folder, "City"), Path.GetDirectoryName(CStr(Ui.Field(main, "MapFiles")).Replace("\", "/")))

            ' The .osm is converted into the folder named after the city and country asked for.
            Ui.WithDialogs(Sub() main.OpenSourceMapsUserProvidedToolStripMenuItem.PerformClick(),
                Sub(f)
                    Dim zipper As frmOSMZipper = TryCast(f, frmOSMZipper)
                    ' Any dialog other than the OSM window is the file chooser and gets the .osm
                    ' path.
                    If zipper Is Nothing Then Ui.ChooseFile(osm)(f) : Return
                    zipper.txtCity.Text = "New Town"
                    zipper.txtCountry.Text = "DE"
                    zipper.bttnOk.PerformClick()
                End Sub)
            ' "New Town" and "DE" give the folder New_Town(DE): the space becomes an underscore
            ' and the country goes in parentheses.
            Assert.Equal(Path.Combine(folder, "New_Town(DE)"), Path.GetDirectoryName(CStr(Ui.Field(main, "MapFiles")).Replace("\", "/")))
            ' Single requires the converted map to hold exactly one layer.
            Dim dbf As EGIS.ShapeFileLib.DbfReader = DirectCast(Ui.Field(main.easyGISMap, "layers"), List(Of EGIS.ShapeFileLib.ShapeFile)).Single().RenderSettings.DbfReader
            Dim names = Enumerable.Range(0, dbf.DbfRecordHeader.RecordCount).Select(Function(i) dbf.GetField(i, dbf.IndexOfFieldName("Name")))
            Assert.Equal({"High Street", "Mill Lane"}, names)
            ' The extent spans nodes 1-3, 10.0-10.2 E and 50.0-50.1 N.
            Assert.Equal({10.0, 50.0, 0.2, 0.1}, Rounded(main.easyGISMap.Extent.X, main.easyGISMap.Extent.Y, main.easyGISMap.Extent.Width, main.easyGISMap.Extent.Height))
        End Sub)
    End Sub

    <Fact>
    Public Sub ImageMapTakesItsBoundsFromItsWorldFileAndTheInstalledListsOpenMapsAndImages()
        Dim image As String = Path.Combine(folder, "area.png")
        ' The image is 200 by 100 pixels, matching the 0.2 by 0.1 degrees in the world file.
        Using bmp As New Bitmap(200, 100)
            bmp.Save(image, Imaging.ImageFormat.Png)
        End Using
        ' Pixels of 0.001 degree, the top-left one centred on 30.0005 E 60.0995 N: 30-30.2 E, 60-60.1 N.
        File.WriteAllLines(Path.Combine(folder, "area.pgw"), {"0.001", "0", "0", "-0.001", "30.0005", "60.0995"})
        WithMainWindow(Sub(main)
            Dim viewer As VisionAPI.ctlMapFileViewer = main.MapFileViewer
            main.MapSourceToolStripMenuItem.ShowDropDown()
            ' Single throws unless the recent-maps list has exactly one entry.
            main.RecentlyUsedMapFilesToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Single().PerformClick()
            Assert.True(main.easyGISMap.Visible AndAlso main.easyGISMap.ShapeFileCount = 1)

            main.InstalledMapImageFilesToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Single().PerformClick()
            main.MapSourceToolStripMenuItem.HideDropDown()
            ' The switch to the image viewer is polled for, since the check can run before it
            ' shows.
            Assert.True(Ui.WaitFor(Function() viewer.Visible AndAlso Not main.easyGISMap.Visible))
            ' The overlay takes the viewer's bounds; the image's centre is drawn in the middle.
            Dim bounds As VisionAPI.RectangleD = viewer.MapBounds
            ' The overlay's upper corner takes the viewer's left and top, and its lower corner
            ' takes the right and bottom.
            Assert.Equal({bounds.Left, bounds.Top, bounds.Right, bounds.Bottom}, {Sam.MapUX, Sam.MapUY, Sam.MapLX, Sam.MapLY})
            ' 30.1 E, 60.05 N is the centre of 30-30.2 E, 60-60.1 N.
            Dim lat As Double = 60.05, lng As Double = 30.1
            main.ConvertLatLngDecimal2Pixels(lat, lng)
            Assert.InRange(lng, viewer.ClientSize.Width \ 2 - 1, viewer.ClientSize.Width \ 2 + 1)
            Assert.InRange(lat, viewer.ClientSize.Height \ 2 - 1, viewer.ClientSize.Height \ 2 + 1)

            main.SettingsToolStripMenuItem.ShowDropDown()
            main.ShowCurrentOSMMapToolStripMenuItem.PerformClick()
            main.SettingsToolStripMenuItem.HideDropDown()
            Assert.True(main.easyGISMap.Visible)
            ' Going back to the open-source map restores its left edge of 10.0.
            Assert.Equal(10.0, Sam.MapUX, 9)

            ' The same image opened again: the overlay goes back to its bounds.
            Ui.WithDialogs(Sub() main.OpenMapImageFileToolStripMenuItem.PerformClick(), Ui.ChooseFile(image))
            Ui.WaitFor(Function() Sam.MapUX = bounds.Left)
            Assert.Equal(bounds.Left, Sam.MapUX)
        End Sub)
    End Sub

    <Fact>
    Public Sub ImportBaseStationsWritesOnePolygonPerStationWithItsNameAndTheMapShowsThem()
        Dim list As String = Path.Combine(folder, "stations.txt")
        ' The first line is a header. Alpha carries an extra column. "Off the map" lies at 51.5 N,
        ' outside 50-50.1 N.
        File.WriteAllLines(list, {"lat,lng,name", "50.05,10.05,Alpha,45", "50.02,10.15,Beta", "51.5,10.1,Off the map"})
        WithMainWindow(Sub(main)
            OpenMap(main, Path.Combine(town, "roads.shp"))
            Dim listed As Integer
            ' The import window's steps run in its loop, so the watcher answers its file dialog.
            Ui.WithDialogs(Sub() main.ImportBaseStationsOpenSourceOnlyToolStripMenuItem.PerformClick(),
                Sub(f)
                    Dim import As frmImportBS = TryCast(f, frmImportBS)
                    If import Is Nothing Then Ui.ChooseFile(list)(f) : Return
                    ' BeginInvoke queues the clicks on the import form's thread, to run once its
                    ' loop is pumping. The file dialog that Open raises is then answered by the
                    ' watcher.
                    import.BeginInvoke(Sub()
                        import.bttnOpen.PerformClick()
                        listed = import.lvBaseStations.Items.Count
                        import.bttnCreateShapeFile.PerformClick()
                    End Sub)
                End Sub)
            ' Clipped to the map: one polygon around each station on it.
            Assert.Equal(2, listed)
            Dim stations As Geometry() = Shapefile.ReadAllGeometries(Path.Combine(town, "BaseStations.shp"),
                New ShapefileReaderOptions With {.GeometryBuilderMode = GeometryBuilderMode.IgnoreInvalidShapes})
            Assert.Equal(2, stations.OfType(Of MultiPolygon)().Count())
            ' The polygons keep the file's station order.
            Assert.True(stations(0).EnvelopeInternal.Contains(10.05, 50.05))
            Assert.True(stations(1).EnvelopeInternal.Contains(10.15, 50.02))

            ' The map shows the overlay: a record per station with its name, in the icon colour.
            Assert.Equal(2, main.easyGISMap.ShapeFileCount)
            Dim dbf As EGIS.ShapeFileLib.DbfReader = StationOverlay(main).DbfReader
            Dim names = Enumerable.Range(0, dbf.DbfRecordHeader.RecordCount).Select(Function(i) dbf.GetField(i, dbf.IndexOfFieldName("name")))
            Assert.Equal({"Alpha", "Beta"}, names)
            Assert.Equal(Ui.Field(main, "clrBSColor"), StationOverlay(main).CustomRenderSettings.GetRecordFillColor(1))

            ' View Base Stations hides and shows them; an icon colour redraws them in it.
            main.ViewBaseStationsOnMapIfPresentToolStripMenuItem.PerformClick()
            ' The first click removes the station layer and the second restores it. Choosing
            ' orange keeps the layer and recolours it.
            Assert.Equal(1, main.easyGISMap.ShapeFileCount)
            main.ViewBaseStationsOnMapIfPresentToolStripMenuItem.PerformClick()
            main.OrangeToolStripMenuItem.PerformClick()
            Assert.Equal(2, main.easyGISMap.ShapeFileCount)
            Assert.Equal(Color.Orange, StationOverlay(main).CustomRenderSettings.GetRecordFillColor(0))
        End Sub)
    End Sub

    <Fact>
    Public Sub GetMapNamesPicksTheMapThatCoversAPositionAndNoneOutside()
        ' Water lies inside Town. City's roads cover 20-20.2 E, 40-40.1 N, away from the tested
        ' position.
        WriteLines(Path.Combine(town, "water.shp"), {10.0, 50.0, 10.2, 50.0})
        WriteLines(Path.Combine(folder, "City", "roads.shp"), {20.0, 40.0, 20.2, 40.1})
        WithMainWindow(Sub(main)
            ' Every .shp of the covering map's folder (Town, not City).
            Dim names As String() = New frmMapSelect().GetMapNames(50.05, 10.1).Split(CChar(vbTab))
            Assert.Equal({"roads.shp", "water.shp"}, names.Select(Function(n) Path.GetFileName(n)).OrderBy(Function(n) n))
            ' A position that no map covers gives an empty string.
            Assert.Equal("", New frmMapSelect().GetMapNames(45.0, 15.0))
        End Sub)
    End Sub

    <Fact>
    Public Sub TdoaWindowKeepsItsSettingsAcrossACloseAndOpenAndReachesTheMainWindow()
        WithMainWindow(Sub(main)
            Try
                main.TDOAToolStripMenuItem.PerformClick()
                ' Single requires exactly one TDOA window to be open.
                Dim tdoa As frmTDOA = Application.OpenForms.OfType(Of frmTDOA)().Single()
                With tdoa.TdoaControl1
                    .ProbeHostname(2) = "probe2.local"
                    .ReferenceLevel(3) = -12.5!
                    .Preamp(1) = True
                    .ProbeDelay(2) = 0.25
                    .CenterFrequency = "100.0000 MHz"
                    .WaitForPeak = True
                End With
                ' Run and Clear reach the main window's estimate.
                Ui.Click(tdoa, "Run")
                Dim estimate As Estimation = DirectCast(Ui.Field(main, "Estimate"), Estimation)
                Assert.Equal(Estimation.Modes.TDOA, estimate.EstimationMode)
                ' An arc is set directly, so Clear has something to remove.
                estimate.TDOA_Arc(1) = {New PointF(10, 50)}
                Ui.Click(tdoa, "Clear")
                Assert.Null(estimate.TDOA_Arc(1))
                tdoa.Close()

                main.TDOAToolStripMenuItem.PerformClick()
                With Application.OpenForms.OfType(Of frmTDOA)().Single().TdoaControl1
                    ' Values are compared as strings through CStr.
                    Assert.Equal({"probe2.local", "-12.5", "True", "0.25", "100.0000 MHz", "True"}, {.ProbeHostname(2),
                                 CStr(.ReferenceLevel(3)), CStr(.Preamp(1)), CStr(.ProbeDelay(2)), .CenterFrequency, CStr(.WaitForPeak)})
                End With
            Finally
                ' ToList copies the open forms, since closing a form changes Application.OpenForms
                ' during the loop.
                For Each tdoa As frmTDOA In Application.OpenForms.OfType(Of frmTDOA)().ToList()
                    tdoa.Close()
                Next
                ' The False argument stops DeleteSubKeyTree from throwing when the key is absent.
                Registry.CurrentUser.DeleteSubKeyTree("Software\Vision\Hunter\TDOA", False)
            End Try
        End Sub)
    End Sub

End Class
