' Builds the HTML pages for two web map services shown in a WebBrowser control, and converts
' between map coordinates, screen pixels and ground distances for emitter location. The host
' drives a page by invoking its script functions (PanMap, ZoomMap, getMapBounds, addProbe,
' FitBounds), and the page reports back through window.external.wbCallback with a tag such as
' Zoom, Bounds, ProbeClick, DragStart or DragEnd. The methods share the form's map bound fields
' (MapUX, MapLX, MapUY, MapLY), MapRect and the meters-per-degree values. GetMetersPerPixel needs
' current bounds, and CalcDistance relies on the values it sets. CalcLocation and
' CalcFixedProbeLocation request bounds and pump messages before doing any scale or location math.
Imports VisionAPI
Imports VisionHunter.DetectorsInterOp
Imports System.Management
Imports NationalInstruments.VisaNS
Imports System.ComponentModel
Imports EGIS
Imports EGIS.ShapeFileLib
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports EGIS.Controls


Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs each time a page finishes loading and hooks the new document's window Error event, so
    ''' script errors in the map page reach JavascriptWindowErrorHandler.
    ''' </summary>
    Private Sub browser_DocumentCompleted(ByVal sender As Object, _
                  ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        ' When an error occurs, use your own error handler.
        AddHandler CType(sender, WebBrowser).Document.Window.Error, AddressOf _
          JavascriptWindowErrorHandler
    End Sub

    Private Sub JavascriptWindowErrorHandler(ByVal sender As Object, _
                             ByVal e As HtmlElementErrorEventArgs)
        ' Marking the error as handled stops the browser from showing its own script error dialog
        ' over the map.
        e.Handled = True
        Dim msg As String = "Javasript window error:" & vbCrLf & _
                            "Description: " & e.Description & vbCrLf & _
                            "Line Number: " & e.LineNumber & vbCrLf
    End Sub

    Public Sub JavascriptErrorCallback(ByVal message As String, _
                                         ByVal url As String, _
                                         ByVal lineNumber As String)
        Dim msg As String = "Javasript error:" & vbCrLf & _
                            "Message: " & message & vbCrLf & _
                            "Line Number: " & lineNumber & vbCrLf
    End Sub


    ''' <summary>
    ''' Returns a complete page for the Google Maps JavaScript API with a full-window map canvas.
    ''' Inside the page, map is a global and probes holds every marker added, so later script calls
    ''' from the host act on the same objects.
    ''' </summary>
    Private Shared Function GetGoogleMap() As String
        Dim html As String = ""
        html += "<!DOCTYPE html>" & vbCrLf
        html += "<style>" & vbCrLf
        html += "  .infomsg {display:none;}" & vbCrLf
        html += "</style>" & vbCrLf
        html += "  <html>" & vbCrLf
        html += "  <head>" & vbCrLf
        html += "    <meta http-equiv=""X-UA-Compatible"" content=""IE=edge""/>" & vbCrLf
        html += "    <meta name=""viewport"" content=""initial-scale=1.0, user-scalable=no"" />" & vbCrLf
        html += "    <script type=""text/javascript""" & vbCrLf
        html += "      src=""http://maps.googleapis.com/maps/api/js?key=YOUR_GOOGLE_MAPS_API_KEY&sensor=false"">" & vbCrLf
        html += "    </script>" & vbCrLf
        html += "    <script type=""text/javascript""" & vbCrLf
        html += "      src=""https://maps.googleapis.com/maps/api/js?libraries=geometry&key=YOUR_GOOGLE_MAPS_API_KEY&sensor=false"">" & vbCrLf
        html += "    </script>" & vbCrLf
        html += "    <style type=""text/css"">" & vbCrLf
        html += "      html { height: 100% }" & vbCrLf
        html += "      body { height: 100%; margin: 0; padding: 0 }" & vbCrLf
        html += "      #map_canvas { height: 100% }" & vbCrLf
        html += "    </style>" & vbCrLf
        html += "    <script type=""text/javascript"">" & vbCrLf
        html += "      var map;" & vbCrLf
        html += "      var probes = [];" & vbCrLf
        html += "      var pinColor = 'CCFFCC';" & vbCrLf
        ' Returning true from window.onerror suppresses any other script errors raised in the
        ' page.
        html += "      function silentErrorHandler() {return true;}" & vbCrLf
        html += "      window.onerror=silentErrorHandler;" & vbCrLf
        html += "      function initialize() {" & vbCrLf
        html += "        var myOptions = {" & vbCrLf
        ' Fixed starting view at zoom 4. The host moves it later through PanMap or ZoomMap.
        html += "          center: new google.maps.LatLng(40.15, -95.85)," & vbCrLf
        html += "          zoom: 4," & vbCrLf
        html += "          mapTypeControl: true," & vbCrLf
        html += "          rotateControl: false," & vbCrLf
        html += "          panControl: false," & vbCrLf
        html += "          scaleControl: true," & vbCrLf
        html += "          zoomControl: true," & vbCrLf
        html += "          streetViewControl: true," & vbCrLf
        html += "          disableDoubleClickZoom: true," & vbCrLf
        html += "          mapTypeId: google.maps.MapTypeId.ROADMAP" & vbCrLf
        html += "        };" & vbCrLf
        html += "        map = new google.maps.Map(document.getElementById('map_canvas'), myOptions);" & vbCrLf
        ' A drag start reports only the zoom, a centre change reports only the bounds, and a zoom
        ' change reports both. Bounds travel as the text of LatLngBounds.toString, not as the
        ' comma list the other map page sends.
        html += "        google.maps.event.addListener(map, 'dragstart', function() {" & vbCrLf
        html += "          var myZoom = map.getZoom();" & vbCrLf
        html += "          window.external.wbCallback(""Zoom"", myZoom.toString()); });" & vbCrLf
        html += "        google.maps.event.addListener(map, 'center_changed', function() {" & vbCrLf
        html += "          var myBounds = map.getBounds();" & vbCrLf
        html += "          window.external.wbCallback(""Bounds"", myBounds.toString()); });" & vbCrLf
        html += "        google.maps.event.addListener(map, 'zoom_changed', function() {" & vbCrLf
        html += "          var myBounds = map.getBounds();" & vbCrLf
        html += "          window.external.wbCallback(""Bounds"", myBounds.toString());" & vbCrLf
        html += "          var myZoom = map.getZoom();" & vbCrLf
        html += "          window.external.wbCallback(""Zoom"", myZoom.toString()); });" & vbCrLf
        html += "      }" & vbCrLf
        html += "      google.maps.event.addDomListener(window, 'load', initialize);" & vbCrLf
        ' A zoom of -1 pans without changing zoom. Any other value is applied after the pan.
        html += "      function PanMap(lati, long, zoom) {" & vbCrLf
        html += "        map.panTo(new google.maps.LatLng(lati,long));" & vbCrLf
        html += "        if (zoom != -1) map.setZoom(zoom); }" & vbCrLf
        ' Unlike the other page's ZoomMap, this one reports the new bounds at once instead of
        ' waiting for a map event.
        html += "      function ZoomMap(zoom) {" & vbCrLf
        html += "        map.setZoom(zoom);" & vbCrLf
        html += "        var myBounds = map.getBounds();" & vbCrLf
        html += "        window.external.wbCallback(""Bounds"", myBounds.toString());}" & vbCrLf
        html += "      function getMapBounds() {" & vbCrLf
        html += "        var myBounds = map.getBounds();" & vbCrLf
        html += "        window.external.wbCallback(""Bounds"", myBounds.toString());" & vbCrLf
        html += "      }" & vbCrLf
        ' Adds a 16x16 marker whose anchor (8, 8) is its centre, so the icon sits centred on the
        ' point. The text becomes the marker title, which is also what a click sends back.
        html += "      function addProbe(lati, long, text, type) {" & vbCrLf
        html += "        var location = new google.maps.LatLng(lati,long);" & vbCrLf
        html += "        var probesize = new google.maps.Size(16, 16);" & vbCrLf
        html += "        var probeanchor = new google.maps.Point(8, 8);" & vbCrLf
        html += "        var pinIcon;" & vbCrLf
        ' Types 1 to 5 each pick a different icon. Any other type leaves pinIcon undefined.
        html += "        if (type == 1)" & vbCrLf
        html += "          pinIcon = new google.maps.MarkerImage('http://maps.google.com/mapfiles/kml/paddle/1-lv.png', null, null, probeanchor, probesize);" & vbCrLf
        html += "        else if (type == 2) " & vbCrLf
        html += "          pinIcon = new google.maps.MarkerImage('http://maps.google.com/mapfiles/kml/paddle/2-lv.png', null, null, probeanchor, probesize);" & vbCrLf
        html += "        else if (type == 3)" & vbCrLf
        html += "          pinIcon = new google.maps.MarkerImage('http://maps.google.com/mapfiles/kml/paddle/3-lv.png', null, null, probeanchor, probesize);" & vbCrLf
        html += "        else if (type == 4)" & vbCrLf
        html += "          pinIcon = new google.maps.MarkerImage('http://maps.google.com/mapfiles/kml/paddle/ylw-stars-lv.png', null, null, probeanchor, probesize);" & vbCrLf
        html += "        else if (type == 5)" & vbCrLf
        html += "          pinIcon = new google.maps.MarkerImage('http://maps.google.com/mapfiles/kml/paddle/grn-stars-lv.png', null, null, probeanchor, probesize);" & vbCrLf
        html += "        var probe = new google.maps.Marker({" & vbCrLf
        html += "          position: location," & vbCrLf
        html += "          map: map," & vbCrLf
        html += "          icon: pinIcon," & vbCrLf
        html += "          title: text" & vbCrLf
        html += "        });" & vbCrLf
        ' The click callback sends the marker's title as the payload, so the host tells markers
        ' apart by their title text.
        html += "        google.maps.event.addListener(probe, 'click', function(e) {window.external.wbCallback(""ProbeClick"", this.getTitle()); });" & vbCrLf
        html += "        probes.push(probe);" & vbCrLf
        html += "      }" & vbCrLf
        ' Detaches every stored marker from the map and empties probes, so later addProbe calls
        ' start from an empty set.
        html += "      function deleteProbes() {" & vbCrLf
        html += "        for (var i = 0; i < probes.length; i++) { probes[i].setMap(null); }" & vbCrLf
        html += "        probes = [];" & vbCrLf
        html += "        for (var i = 0; i < plines.length; i++) { plines[i].setMap(null); }" & vbCrLf
        html += "        plines = [];" & vbCrLf
        html += "        for (var i = 0; i < arcs.length; i++) { arcs[i].setMap(null); }" & vbCrLf
        html += "        arcs = [];" & vbCrLf
        html += "      }" & vbCrLf
        html += "    </script>" & vbCrLf
        html += "  </head>" & vbCrLf
        html += "  <body>" & vbCrLf
        html += "    <div id=""map_canvas""></div>" & vbCrLf
        html += "  </body>" & vbCrLf
        html += "</html>"
        Return html
    End Function

    ''' <summary>
    ''' Returns a page for the Baidu Map API whose start centre and zoom come from form state when
    ''' the page is built. Later moves go through the script functions, not a rebuild.
    ''' </summary>
    Friend Function GetBaiduMap() As String
        Dim html As String = ""
        html += "<!DOCTYPE html>" & vbCrLf
        html += "<html>" & vbCrLf
        html += "<head>" & vbCrLf
        html += vbTab & "<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8""/>" & vbCrLf
        html += vbTab & "<meta name=""viewport"" content=""initial-scale=1.0, user-scalable=no""/>" & vbCrLf
        html += vbTab & "<style type=""text/css"">" & vbCrLf
        html += vbTab & "body, html,#allmap {width: 100%;height: 100%;overflow: hidden;margin:0;}" & vbCrLf
        html += vbTab & "</style>" & vbCrLf
        html += vbTab & "<script type=""text/javascript"" src=""http://api.map.baidu.com/api?v=2.0&ak=YOUR_BAIDU_MAP_AK""></script>" & vbCrLf
        html += "</head>" & vbCrLf
        html += "<body>" & vbCrLf
        html += vbTab & "<div id=""allmap""></div>" & vbCrLf
        html += "</body>" & vbCrLf
        html += "</html>" & vbCrLf
        ' The script block follows the closing html tag, after the allmap div exists, so the map
        ' can be created as soon as the script runs.
        html += "<script type=""text/javascript"">" & vbCrLf
        html += vbTab & "var map = new BMap.Map(""allmap"");" & vbCrLf
        ' BMap.Point takes longitude first. F6 gives six decimals, and replacing the culture's
        ' decimal separator with a dot keeps the literal valid script. The zoom is capped at 14,
        ' so a MapZoomLevel of 17 opens at 14.
        html += vbTab & "map.centerAndZoom(new BMap.Point(" & Sam.MapLongitude.ToString("F6").Replace(Sam.SystemDot, ".") & _
          ", " & Sam.MapLatitiude.ToString("F6").Replace(Sam.SystemDot, ".") & "), " & _
          Math.Min(MapZoomLevel, 14).ToString & ");" & vbCrLf
        html += vbTab & "map.addControl(new BMap.MapTypeControl());" & vbCrLf
        html += vbTab & "map.enableScrollWheelZoom(true);" & vbCrLf
        ' After each zoom the page sends Zoom, then Bounds as "swLat,swLng,neLat,neLng".
        html += vbTab & "map.addEventListener(""zoomend"", function(){" & vbCrLf
        html += "    window.external.wbCallback(""Zoom"", this.getZoom().toString());" & vbCrLf
        html += "    var myBounds = this.getBounds().getSouthWest().lat.toString();" & vbCrLf
        html += "    myBounds += ',' + this.getBounds().getSouthWest().lng.toString();" & vbCrLf
        html += "    myBounds += ',' + this.getBounds().getNorthEast().lat.toString();" & vbCrLf
        html += "    myBounds += ',' + this.getBounds().getNorthEast().lng.toString();" & vbCrLf
        html += "    window.external.wbCallback(""Bounds"", myBounds)});" & vbCrLf
        ' Moves are bracketed by DragStart and DragEnd callbacks. Bounds are sent just before
        ' DragEnd, so the host has the new view when it sees the drag end.
        html += "  map.addEventListener(""movestart"", function() {" & vbCrLf
        html += "    window.external.wbCallback(""DragStart"", """")});" & vbCrLf
        html += "  map.addEventListener(""moveend"", function() {" & vbCrLf
        html += "    var myBounds = this.getBounds().getSouthWest().lat.toString();" & vbCrLf
        html += "    myBounds += ',' + this.getBounds().getSouthWest().lng.toString();" & vbCrLf
        html += "    myBounds += ',' + this.getBounds().getNorthEast().lat.toString();" & vbCrLf
        html += "    myBounds += ',' + this.getBounds().getNorthEast().lng.toString();" & vbCrLf
        html += "    window.external.wbCallback(""Bounds"", myBounds);" & vbCrLf
        html += "    window.external.wbCallback(""DragEnd"", """")});" & vbCrLf
        ' These statements share one line with no line breaks. Each ends in a semicolon, so the
        ' script still parses. setViewport picks a view that contains both corner points.
        html += "  function FitBounds(lat1, lng1, lat2, lng2) {" & vbCrLf
        html += "    var pt1 = new BMap.Point(lng1, lat1);" &
             "    var pt2 = new BMap.Point(lng2, lat2);" &
             "    var pts = [pt1, pt2];" &
             "    map.setViewport(pts);"
        html += "  }" & vbCrLf
        ' Arguments arrive latitude first but are passed to BMap.Point longitude first. A zoom of
        ' -1 leaves the zoom unchanged.
        html += "  function PanMap(lati, long, zoom) {" & vbCrLf
        html += "    map.panTo(new BMap.Point(long,lati));" & vbCrLf
        html += "    if (zoom != -1) {" & vbCrLf
        html += "      map.setZoom(zoom);" & vbCrLf
        html += "    }" & vbCrLf
        html += "  }" & vbCrLf
        ' No callback is sent here. The zoomend listener reports zoom and bounds once the change
        ' completes.
        html += "  function ZoomMap(zoom) {" & vbCrLf
        html += "    map.setZoom(zoom);" & vbCrLf
        html += "  }" & vbCrLf
        html += "  function getMapBounds() {" & vbCrLf
        html += "    var myBounds = map.getBounds().getSouthWest().lat.toString();" & vbCrLf
        html += "    myBounds += ',' + map.getBounds().getSouthWest().lng.toString();" & vbCrLf
        html += "    myBounds += ',' + map.getBounds().getNorthEast().lat.toString();" & vbCrLf
        html += "    myBounds += ',' + map.getBounds().getNorthEast().lng.toString();" & vbCrLf
        html += "    window.external.wbCallback(""Bounds"", myBounds);" & vbCrLf
        html += "  }" & vbCrLf
        html += "</script>"
        Return html
    End Function

    ''' <summary>
    ''' Waits about TimeoutSeconds while still processing window messages. BreakPause is cleared at
    ''' entry and can be set by any handler that runs during DoEvents to end the wait early.
    ''' </summary>
    Public Sub Pause(ByVal TimeoutSeconds As Single)

        Dim Start As Date
        Dim Finish As Date
        Start = Now
        BreakPause = False
        Do
            Application.DoEvents()
            If BreakPause Then Exit Do
            ' Ticks are 100 ns units, so dividing by 10,000,000 gives seconds. A 0.5 s pause loops
            ' until more than 5,000,000 ticks pass. Both times come from Now, so a clock change
            ' during the wait alters its length.
            Finish = Now
        Loop Until (((Finish.Ticks - Start.Ticks) / 10000000.0) > TimeoutSeconds)
    End Sub

    ''' <summary>
    ''' Derives scale from the map's current bounds: meters per degree is evaluated at the middle
    ''' latitude, and MetersPerPixel is the map diagonal in degrees times the mean meters per
    ''' degree, divided by the diagonal in pixels.
    ''' </summary>
    Friend Sub GetMetersPerPixel()
        MetersPerDegreeLat = 1 / DegreesPerMeterLat((MapUY + MapLY) / 2)
        MetersPerDegreeLng = 1 / DegreesPerMeterLng((MapUY + MapLY) / 2)
        ' With a mean of 100,000 m per degree, a diagonal of 0.05 degrees and a pixel diagonal of
        ' 1000, the result is 100,000 × 0.05 / 1000 = 5 m per pixel.
        MetersPerPixel = (MetersPerDegreeLng + MetersPerDegreeLat) / 2 * _
          (Sqrt((MapUY - MapLY) ^ 2 + (MapUX - MapLX) ^ 2)) / _
          (Sqrt((MapRect.Width ^ 2 + MapRect.Height ^ 2)))
    End Sub

    ''' <summary>
    ''' Nothing happens unless MapIsGood is true. Only single emitter and survey driving modes
    ''' recompute the estimate, but the sigma scaling and power bars update in every mode.
    ''' </summary>
    Friend Sub CalcLocation(Optional ByVal RedrawElements As Boolean = True)

        If MapIsGood() Then
            ' Get map info:
            GetMapBounds()
            ' Lets queued messages, including the page's Bounds callback, run before the bounds
            ' are used.
            Application.DoEvents()
            ' Calculate new location:
            If OperationMode = Modes.SingleEmitter OrElse
                OperationMode = Modes.SurveyDriving Then
                GetMapBounds()
                GetMetersPerPixel()
                GetLines2Use()
                ' AndAlso means CheckForLocalMaxima is not called until enough points exist.
                If (PointCounter >= MinPointsForDirection) AndAlso
                    CheckForLocalMaxima() Then
                    FindBestPositionFromPower()
                    ArrowDirection = Direction.None
                    GoodEstimate = True
                Else
                    ' Without a usable fit, the previous lines are dropped and a radius of -1
                    ' marks the estimate as absent.
                    Lines = Nothing
                    GoodEstimate = False
                    EstimatedRadius = -1
                End If
            End If

            ' Update displays:
            ScaleSigmas(Sigs)
            UpdatePowerBars()
            ' Callers pass False to update the data and power bars without redrawing the map
            ' overlay.
            If RedrawElements Then SetDrawWindow()
        End If
    End Sub

    ''' <summary>
    ''' Estimates a source position from three fixed probes. It needs a loaded map page and a
    ''' non-empty trace for each probe; otherwise it returns with FixedProbeSource unchanged.
    ''' </summary>
    Private Sub CalcFixedProbeLocation()

        If Not IsNothing(wbMap.Document) Then
            ' Four empty arguments are passed, and the page's getMapBounds takes none.
            Dim args(3) As Object
            Dim lat As Double
            Dim lng As Double

            If IsNothing(FixedProbe(0).Trace) OrElse
                FixedProbe(0).Trace.Length = 0 OrElse
                IsNothing(FixedProbe(1).Trace) OrElse
                FixedProbe(1).Trace.Length = 0 OrElse
                IsNothing(FixedProbe(2).Trace) OrElse
                FixedProbe(2).Trace.Length = 0 Then Exit Sub

            ' The bounds request comes first because the pixel positions below are computed
            ' against the map's current view.
            wbMap.Document.InvokeScript("getMapBounds", args)
            Application.DoEvents()

            Dim LocationFields() As String
            ' Load powers, latitudes and longitudes from trace data:
            Dim lb As Double = TraceCenter - TraceSpan / 2
            ' The band is centred on TraceCenter, so a centre of 100 and a span of 20 give limits
            ' 90 to 110.
            Dim ub As Double = TraceCenter + TraceSpan / 2
            ' Probe 1:
            FixedProbePoints(0).Power = ExtractPowerFromTraceData(FixedProbe(0).Trace, FreqXmitterMHz, lb, ub)
            FixedProbePoints(0).PositionX = GetXFromLong(FixedProbe(0).Longitude, False)
            FixedProbePoints(0).PositionY = GetYFromLat(FixedProbe(0).Latitude, False)
            ' Probe 2:
            FixedProbePoints(1).Power = ExtractPowerFromTraceData(FixedProbe(1).Trace, FreqXmitterMHz, lb, ub)
            FixedProbePoints(1).PositionX = GetXFromLong(FixedProbe(1).Longitude, False)
            FixedProbePoints(1).PositionY = GetYFromLat(FixedProbe(1).Latitude, False)
            ' Probe 3:
            FixedProbePoints(2).Power = ExtractPowerFromTraceData(FixedProbe(2).Trace, FreqXmitterMHz, lb, ub)
            FixedProbePoints(2).PositionX = GetXFromLong(FixedProbe(2).Longitude, False)
            FixedProbePoints(2).PositionY = GetYFromLat(FixedProbe(2).Latitude, False)

            GetMetersPerPixel()
            ' The grid search works on the probe powers and pixel positions just filled in and on
            ' the scale from GetMetersPerPixel.
            LocationFields = LocateByGridSearch().Split(",")
            ' The search result is expected as "lat,lng". Any other shape leaves FixedProbeSource
            ' unchanged.
            If LocationFields.Length = 2 Then
                lat = rVal(LocationFields(0))
                lng = rVal(LocationFields(1))
                FixedProbeSource.Latitude = lat
                FixedProbeSource.Longitude = lng
                ' A power of 1 is set only when a position was parsed.
                FixedProbeSource.Power = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans a 51x51 grid (indices 0 to 50) for its smallest value, then stores 255 × min / value
    ''' for each cell in Sigs. The minimum finishes the scan before any write, so CalcLocation's
    ''' call, which passes Sigs itself, scales in place consistently.
    ''' </summary>
    Private Sub ScaleSigmas(ByRef Sigmas(,) As Double)
        Dim i As Integer
        Dim j As Integer
        Dim SigMin As Double

        SigMin = Sigmas(0, 0)
        For i = 0 To 50
            For j = 0 To 50
                If Sigmas(i, j) < SigMin Then SigMin = Sigmas(i, j)
            Next
        Next

        For i = 0 To 50
            For j = 0 To 50
                ' The minimum cell gets 255, and a cell twice the minimum gets 127.5.
                Sigs(i, j) = CSng(255 * (SigMin / Sigmas(i, j)))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Parses a "lat;lng" string and returns both values in radians through the ByRef arguments. A
    ''' null string or a field count other than two leaves them unchanged.
    ''' </summary>
    Friend Sub GPSString2Decimal(ByVal Position As String, ByRef Lat As Double, ByRef Lng As Double)

        If IsNothing(Position) Then Exit Sub
        ' Read position from GPS string:
        Dim DecimalValues() As Object = Position.Split(";")
        If DecimalValues.Length <> 2 Then Exit Sub

        ' Calculate mobile latitude and longitude:
        Convert2Decimal(DecimalValues)
        Try
            ' Degrees go to radians, so 45 becomes about 0.7854. Convert.ToSingle reduces each
            ' value to single precision first.
            Lat = Math.PI * Convert.ToSingle(DecimalValues(0)) / 180
            Lng = Math.PI * Convert.ToSingle(DecimalValues(1)) / 180
        Catch ex As Exception
            ' If the longitude fails after the latitude converted, Lat keeps its new value and Lng
            ' its old one.
            Return
        End Try

    End Sub

    Friend Sub dSwap(ByRef a As Double, ByRef b As Double)
        Dim tmp As Double
        tmp = a
        a = b
        b = tmp
    End Sub

    Friend Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub

    ''' <summary>
    ''' Resets all measurement state for a new log. The timers restart at Now only while connected.
    ''' </summary>
    Friend Sub ClearLog()
        If Connected Then
            TotalTime = Now
            TestTime = Now
        Else
            TotalTime = Nothing
            TestTime = Nothing
        End If
        PauseTime = Nothing
        Lines = Nothing
        ' -1 is the "no position yet" value for these coordinates.
        MobileLatitude = -1
        MobileLongitude = -1
        EstimatedLatitude = -1
        EstimatedLongitude = -1
        EstimatedRadius = 0 ' Start small
        LastDrawnCirclePosition.Latitude = 0
        LastDrawnCirclePosition.Longitude = 0
        LastDrawnCirclePosition.Size = 0
        MaxPwrLatitude = -1
        MaxPwrLongitude = -1
        PointSelector = -1
        SelectionLeft = -1
        SelectionRight = -1
        PointCounter = 0
        ' ReDim to -1 leaves MeasPoints as an empty array, not Nothing.
        ReDim MeasPoints(-1)
        With FrmSpectrogram
            ' The spectrogram window is cleared only if it still exists, and its picture is shrunk
            ' to 1 pixel high.
            If Not .IsDisposed Then
                Using SpectrogramGraphics As Graphics = .pctrSpectrogram.CreateGraphics
                    SpectrogramGraphics.Clear(Color.Black)
                End Using
                .pctrSpectrogram.Height = 1
            End If
        End With
        LogFileLoaded = False
        UnSavedData = False
        Using FormGraphics As Graphics = OverlayForm.CreateGraphics
            FormGraphics.Clear(Color.White)
        End Using
        ' The power scale goes back to -100 to 0 dBm before UpdatePowerBars so the bars redraw on
        ' that default range.
        MinPower = -100 'dBm
        MaxPower = 0 'dBm
        UnSavedData = False
        lblPowerBar.Text = ""
        lblPowerBar.Height = 3
        UpdatePowerBars()
        pnlTrace.BackgroundImage = Nothing
    End Sub

    ''' <summary>
    ''' Returns -1 unless both strings split on ";" into exactly two fields, latitude first.
    ''' </summary>
    Friend Function CalcDistance(ByVal Location1 As String, ByVal Location2 As String) As Single
        Dim DecVal() As String
        Dim tLocation1 As LatLongCoordinate
        Dim tlocation2 As LatLongCoordinate
        Dim DV4Calc() As Object

        ' Distance uses the flat scale factors from the last GetMetersPerPixel call. A latitude
        ' difference of 0.001 at 111,000 m per degree gives 111 m.
        CalcDistance = -1
        DecVal = Location1.Split(";")
        If DecVal.Length = 2 Then
            DV4Calc = {DecVal(0), DecVal(1)}
            Convert2Decimal(DV4Calc)
            tLocation1.Longitude = DV4Calc(1)
            tLocation1.Latitude = DV4Calc(0)
            DecVal = Location2.Split(";")
            If DecVal.Length = 2 Then
                DV4Calc = {DecVal(0), DecVal(1)}
                Convert2Decimal(DV4Calc)
                tlocation2.Longitude = DV4Calc(1)
                tlocation2.Latitude = DV4Calc(0)
                CalcDistance = Sqrt((MetersPerDegreeLat * (tLocation1.Latitude - tlocation2.Latitude)) ^ 2 + _
                                     (MetersPerDegreeLng * (tLocation1.Longitude - tlocation2.Longitude)) ^ 2)
            End If
        End If
    End Function

    ''' <summary>
    ''' Converts decimal degrees to pixel offsets in place. MapUX and MapUY map to pixel 0, and
    ''' MapLX and MapLY map to the width and height. Equal bounds give 0 instead of dividing by
    ''' zero.
    ''' </summary>
    Friend Sub ConvertLatLngDecimal2Pixels(ByRef Lat As Double, ByRef Lng As Double)

        ' Calculate the X (longitude) coordinate:
        If MapLX = MapUX Then
            Lng = 0
        Else
            ' With MapUX 10, MapLX 11 and a width of 800, a longitude of 10.25 gives Int(800 ×
            ' 0.25 / 1) = 200. Int floors fractional pixels.
            Lng = Int(MapRect.Width * (Lng - MapUX) / (MapLX - MapUX))
        End If

        ' Calculate the Y (Latitude) coordinate:
        If MapLY = MapUY Then
            Lat = 0
        Else
            Lat = Int(MapRect.Height * (Lat - MapUY) / (MapLY - MapUY))
        End If
    End Sub

    ''' <summary>
    ''' Inverse of ConvertLatLngDecimal2Pixels without flooring. Pixel 200 in the example there maps
    ''' back to 10.25.
    ''' </summary>
    Friend Function strLatLongFromPixel(ByVal X As Integer, ByVal Y As Integer) As String

        Dim tLat As Double
        Dim tLng As Double

        tLat = ((Y * (MapLY - MapUY) / MapRect.Height) + MapUY)
        tLng = (X * (MapLX - MapUX) / MapRect.Width) + MapUX
        ' Returns "lat, lng" formatted by the current culture, so the decimal separator may not be
        ' a dot.
        Return tLat.ToString & ", " & tLng.ToString
    End Function

End Class
