' Derives smoothed power values from raw readings and records the geographic extent of the visible
' map. SmoothData fills each point's Power from its RawPwr: it copies the value directly in
' Spectrum Clearing mode or when Sensitivity is 0, and otherwise averages it with neighbouring
' points. GetMapBounds either runs the embedded web page's getMapBounds script or reads corner
' coordinates from the GIS control into Sam.
Imports VisionHunter.My.Resources

Imports VB = Microsoft.VisualBasic
Imports System.Math      ' VB.Net libraries
Imports VisionAPI
Imports System.Text 'For use with the Stringbuilder Class
Imports System.Drawing.Drawing2D
Imports NationalInstruments.VisaNS
Imports EGIS.ShapeFileLib
Imports EGIS.Controls
Imports ArcViewShapeFileDLL
Imports System.Management
Imports Ionic.Zip
Imports Ionic.BZip2
Imports Ionic.Zlib
Imports NAudio
Imports NAudio.Wave
Imports NAudio.Dmo
Imports NAudio.Dsp
Imports System.Speech.Synthesis
Imports System.Security.Permissions

Partial Public Class frmVision

    Inherits System.Windows.Forms.Form

#Region "Data Smoothing"

    Friend Sub SmoothData()
        Dim X As Int32
        Dim Y As Int32
        'Spectrum Clearing mode uses the actual Max Hold
        If OperationMode = Modes.SpectrumClearing Then
            For X = 0 To PointCounter - 1
                MeasPoints(X).Power = MeasPoints(X).RawPwr
            Next
            Exit Sub
        End If
        'Identical to Max Hold mode if the sensitivity is at Fixed
        If Sensitivity = 0 Then
            For X = 0 To PointCounter - 1
                MeasPoints(X).Power = MeasPoints(X).RawPwr
            Next
            Exit Sub
        End If
        Dim RangeMax As Int32
        ' RangeMax is the number of neighbours taken on each side; for example, Sensitivity 2
        ' gives 7, so up to 15 points (X-7 through X+7) are averaged.
        RangeMax = 1 + (3 * Sensitivity)
        Dim Counter As Int32

        'Moving average over the neighbouring points
        For X = 0 To PointCounter - 1
            ' Power is zeroed because it serves as the running sum before the division below.
            MeasPoints(X).Power = 0
            Counter = 0
            For Y = X - RangeMax To X + RangeMax
                ' Near the ends, only in-range neighbours are counted, so with RangeMax 7 the
                ' first point averages 8 values. Counter is never zero because Y equals X inside
                ' the loop.
                If Y >= 0 And Y < PointCounter Then
                    MeasPoints(X).Power += MeasPoints(Y).RawPwr
                    Counter += 1
                End If
            Next
            MeasPoints(X).Power /= Counter
        Next
    End Sub

#End Region

    Private Sub GetMapBounds()
        If MapSource = MapSources.Google OrElse MapSource = MapSources.Baidu Then
            boolWaitForGoogle = True
            bSkipRedraw = True
            ' The script runs only while the browser control exists and holds a document;
            ' otherwise nothing is requested, yet boolWaitForGoogle stays True.
            If wbMap.IsDisposed = False Then
                If IsNothing(wbMap.Document) = False Then
                    wbMap.Document.InvokeScript("getMapBounds")
                End If
            End If
            bSkipRedraw = False
        ElseIf MapSource = MapSources.OpenSource Then
            Dim tmpC As PointD
            ' Pixel (0,0) is the top-left corner and is stored as the U values; the control's
            ' width and height give the opposite corner, stored as the L values.
            tmpC = easyGISMap.PixelCoordToGisPoint(New Point(0, 0))
            Sam.MapUX = tmpC.X
            Sam.MapUY = tmpC.Y
            tmpC = easyGISMap.PixelCoordToGisPoint(New Point(easyGISMap.Width, easyGISMap.Height))
            Sam.MapLX = tmpC.X
            Sam.MapLY = tmpC.Y
        End If

    End Sub

End Class
