' Stand-in for VisionAPI.TDOAControl (the maker's own control, not to be had): the real control commands
' three remote probes to measure time differences of arrival. This plain stand-in keeps its designer
' properties and the per-probe settings (index 1..3), shows them, and has Run and Clear buttons that raise
' TDOA_Iteration and Clear. No probe is ever measured, so GetHyperbola returns no points.
Imports System.Drawing
Imports System.Windows.Forms

Namespace VisionAPI

    ''' <summary>
    ''' Every setter of the centre frequency, capture bandwidth and per-probe properties stores the
    ''' value and then rebuilds the whole label text through ShowSettings, which the constructor
    ''' also calls, so the label lists the latest values for all three probes. Per-probe properties
    ''' take index 1 to 3 and subtract one to reach their arrays, so index 0 or 4 throws
    ''' IndexOutOfRangeException. A Nothing hostname is kept as "" and shown as "(none)". Nothing
    ''' here reads the other designer properties.
    ''' </summary>
    Public Class TDOAControl
        Inherits UserControl

        Public Enum ChartType
            [Default]
        End Enum

        Public Enum TDOA_MapSource
            Satellite
        End Enum

        Public Event TDOA_Iteration()
        Public Event Clear()

        Private Const ProbeCount As Integer = 3

        Private ReadOnly _hostname() As String = {"", "", ""}
        Private ReadOnly _referenceLevel(ProbeCount - 1) As Single
        Private ReadOnly _preamp(ProbeCount - 1) As Boolean
        Private ReadOnly _probeDelay(ProbeCount - 1) As Double
        Private _centerFrequency As String = ""
        Private _captureBandwidth As String = ""
        Private ReadOnly _info As New Label()

        Public Sub New()
            Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .AutoSize = True}
            Dim run As New Button() With {.Text = "Run", .AutoSize = True}
            Dim clr As New Button() With {.Text = "Clear", .AutoSize = True}
            AddHandler run.Click, Sub() RaiseEvent TDOA_Iteration()
            AddHandler clr.Click, Sub() RaiseEvent Clear()
            buttons.Controls.Add(run)
            buttons.Controls.Add(clr)
            _info.Dock = DockStyle.Fill
            Controls.Add(_info)
            Controls.Add(buttons)
            ShowSettings()
        End Sub

        Public Property AutoReferenceLevels As Boolean
        Public Property AverageCount As Integer
        Public Property AverageDistances As Boolean
        Public Property ConfigurationFile As String
        Public Property DrawEstimateLines As Boolean
        Public Property DrawHeatMap As Boolean
        Public Property DrawSweepTrace As Boolean
        Public Property GraphMode As ChartType
        Public Property MapCenter As PointF
        Public Property MapSource As TDOA_MapSource
        Public Property MapZoom As Integer
        Public Property MovingAverageCount As Integer
        Public Property OfflineMap As String
        Public Property ReportFolder As String
        Public Property ShowCorrelationResults As Boolean
        Public Property ShowGraphs As Boolean
        Public Property ShowHelp As Boolean
        Public Property ShowMap As Boolean
        Public Property ShowMobileTracking As Boolean
        Public Property ShowScreenShot As Boolean
        Public Property ShowViewOptions As Boolean
        Public Property TrackMovingTarget As Boolean
        Public Property WaitForPeak As Boolean

        Public Property CenterFrequency As String
            Get
                Return _centerFrequency
            End Get
            Set(value As String)
                _centerFrequency = value
                ShowSettings()
            End Set
        End Property

        Public Property CaptureBandwidth As String
            Get
                Return _captureBandwidth
            End Get
            Set(value As String)
                _captureBandwidth = value
                ShowSettings()
            End Set
        End Property

        Public Property ProbeHostname(index As Integer) As String
            Get
                Return _hostname(index - 1)
            End Get
            Set(value As String)
                _hostname(index - 1) = If(value, "")
                ShowSettings()
            End Set
        End Property

        Public Property ReferenceLevel(index As Integer) As Single
            Get
                Return _referenceLevel(index - 1)
            End Get
            Set(value As Single)
                _referenceLevel(index - 1) = value
                ShowSettings()
            End Set
        End Property

        Public Property Preamp(index As Integer) As Boolean
            Get
                Return _preamp(index - 1)
            End Get
            Set(value As Boolean)
                _preamp(index - 1) = value
                ShowSettings()
            End Set
        End Property

        Public Property ProbeDelay(index As Integer) As Double
            Get
                Return _probeDelay(index - 1)
            End Get
            Set(value As Double)
                _probeDelay(index - 1) = value
                ShowSettings()
            End Set
        End Property

        ''' <summary>The hyperbola of the given probe (1..3) as up to points lng/lat points; none without a measurement.</summary>
        ' No probe has measured, so there is no hyperbola: Nothing, which the caller skips.
        Public Function GetHyperbola(sensor As Integer, points As Integer) As PointF()
            Return Nothing
        End Function

        Private Sub ShowSettings()
            Dim text As String = "TDOA (stand-in: no probes are measured)" & vbCrLf &
                                 "Centre frequency: " & _centerFrequency & "   Capture bandwidth: " & _captureBandwidth & vbCrLf
            For i As Integer = 0 To ProbeCount - 1
                text &= "Probe " & (i + 1) & ": " & If(_hostname(i).Length = 0, "(none)", _hostname(i)) &
                        "   ref level " & _referenceLevel(i) & " dBm   preamp " & If(_preamp(i), "on", "off") &
                        "   delay " & _probeDelay(i) & vbCrLf
            Next
            _info.Text = text
        End Sub

    End Class

End Namespace
