' Stand-in for the spectrum analyzer, a device these machines do not have: the console program.
' It reads the options, starts the Simulator (Simulator.vb) on its loopback address and port 9001,
' and serves the program's SCPI commands until Enter (when run in the foreground), Ctrl+C or kill.
'   mono Analyzer.exe [--address 127.0.0.2] [--port 9001] [--model MS2090A] [--emitter lat,lon]
'                     [--start lat,lon] [--nofix] [--step m] [--pass m] [--eirp dBm] [--verbose]
Imports System.Globalization
Imports System.Threading

Namespace Analyzer

    Public Class AnalyzerOptions
        ''' <summary>IPv4 address to listen on; never 127.0.0.1 (the program lets it pass its licence check).</summary>
        Public Property Address As String = "127.0.0.2"
        Public Property Port As Integer = 9001
        ''' <summary>*IDN? model: a Raptor model (MS2090A, MS2080A, MS2089A, MS2070A, MS2720xA) or one matching no pattern for Pepsi (e.g. MS2038C).</summary>
        Public Property Model As String = "MS2090A"
        Public Property Serial As String = "2049001"
        Public Property StartLatitude As Double = 40.0
        Public Property StartLongitude As Double = -99.0
        Public Property EmitterLatitude As Double = 40.006
        Public Property EmitterLongitude As Double = -98.992
        Public Property Altitude As Double = 610.0
        ''' <summary>Metres moved along the track per fetch:gps? query.</summary>
        Public Property StepMetres As Double = 8
        ''' <summary>How far beside the emitter the track passes, in metres.</summary>
        Public Property PassMetres As Double = 50
        Public Property EirpDbm As Double = 30
        Public Property NoFix As Boolean
        ''' <summary>Seconds after which an idle connection (other than the one used last) is closed.</summary>
        Public Property IdleSeconds As Integer = 600
        Public Property Verbose As Boolean
        Public Property Help As Boolean

        Public Const Usage As String =
            "Analyzer: stand-in for the spectrum analyzer (SCPI over TCP)." & vbLf &
            "  --address A      IPv4 address to listen on (default 127.0.0.2; never 127.0.0.1)" & vbLf &
            "  --port N         port (default 9001, the one the program uses)" & vbLf &
            "  --model M        *IDN? model: MS2090A (Raptor, default) or e.g. MS2038C (Pepsi)" & vbLf &
            "  --serial S       *IDN? serial number (default 2049001)" & vbLf &
            "  --start lat,lon  start of the GPS track in degrees (default 40.0,-99.0)" & vbLf &
            "  --emitter lat,lon  emitter position in degrees (default 40.006,-98.992)" & vbLf &
            "  --step m         metres moved per fetch:gps? query (default 8)" & vbLf &
            "  --pass m         distance at which the track passes the emitter (default 50)" & vbLf &
            "  --eirp dBm       emitter EIRP (default 30)" & vbLf &
            "  --nofix          the GPS has no fix (replies NO FIX)" & vbLf &
            "  --idle s         close connections idle this long (default 600)" & vbLf &
            "  --verbose        print each command received"

        Public Shared Function Parse(args As String()) As AnalyzerOptions
            Dim o As New AnalyzerOptions
            Dim i = 0
            Do While i < args.Length
                Dim name = args(i), value As String = Nothing
                If name.Contains("=") Then value = name.Substring(name.IndexOf("="c) + 1) : name = name.Substring(0, name.IndexOf("="c))
                Dim nextValue = Function() As String
                                    If value IsNot Nothing Then Return value
                                    i += 1
                                    If i >= args.Length Then Throw New ArgumentException(name & " needs a value")
                                    Return args(i)
                                End Function
                Select Case name.ToLowerInvariant()
                    Case "--address" : o.Address = nextValue()
                    Case "--port" : o.Port = Integer.Parse(nextValue(), CultureInfo.InvariantCulture)
                    Case "--model" : o.Model = nextValue()
                    Case "--serial" : o.Serial = nextValue()
                    Case "--start" : LatLon(nextValue(), o.StartLatitude, o.StartLongitude)
                    Case "--emitter" : LatLon(nextValue(), o.EmitterLatitude, o.EmitterLongitude)
                    Case "--step" : o.StepMetres = Number(nextValue())
                    Case "--pass" : o.PassMetres = Number(nextValue())
                    Case "--eirp" : o.EirpDbm = Number(nextValue())
                    Case "--idle" : o.IdleSeconds = CInt(Number(nextValue()))
                    Case "--nofix" : o.NoFix = True
                    Case "--verbose" : o.Verbose = True
                    Case "--help", "-h", "/?" : o.Help = True
                    Case Else : Throw New ArgumentException("Unknown option " & name)
                End Select
                i += 1
            Loop
            Return o
        End Function

        Private Shared Function Number(s As String) As Double
            Dim v As Double
            If Not Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then Throw New ArgumentException("Not a number: " & s)
            Return v
        End Function

        Private Shared Sub LatLon(s As String, ByRef lat As Double, ByRef lon As Double)
            Dim parts = s.Split(","c)
            If parts.Length <> 2 Then Throw New ArgumentException("Expected lat,lon: " & s)
            lat = Number(parts(0)) : lon = Number(parts(1))
        End Sub
    End Class

    Public Module Program
        Private Declare Function tcgetpgrp Lib "libc" (fd As Integer) As Integer
        Private Declare Function getpgrp Lib "libc" () As Integer

        ' A background job that reads its terminal is stopped (SIGTTIN), and so would stop serving:
        ' the input is read only when it is no terminal or the job is in the foreground.
        Private Function MayReadInput() As Boolean
            Try
                Dim owner = tcgetpgrp(0)
                Return owner = -1 OrElse owner = getpgrp()
            Catch ex As Exception    ' no libc (Windows): read the console
                Return True
            End Try
        End Function

        Public Function Main(args As String()) As Integer
            Dim options As AnalyzerOptions
            Try
                options = AnalyzerOptions.Parse(args)
                If options.Help Then Console.WriteLine(AnalyzerOptions.Usage) : Return 0
                Using sim As New Simulator(options)
                    sim.Start()
                    Console.WriteLine("Analyzer stand-in: {0} {1} ({2} profile) listening on {3}:{4}. Enter or Ctrl+C stops it.",
                                      "Rendalor", options.Model, sim.Profile, options.Address, sim.Port)
                    ' Enter stops it; at the end of the input (started with no terminal) or as a
                    ' background job it runs until Ctrl+C or kill, which end the process.
                    Dim done As New ManualResetEvent(False)
                    If MayReadInput() Then
                        Dim input As New IO.StreamReader(Console.OpenStandardInput())
                        Dim reader As New Thread(Sub()
                                                     If input.ReadLine() IsNot Nothing Then done.Set()
                                                 End Sub) With {.IsBackground = True}
                        reader.Start()
                    End If
                    done.WaitOne()
                End Using
                Return 0
            Catch ex As ArgumentException
                Console.Error.WriteLine(ex.Message)
                Console.Error.WriteLine(AnalyzerOptions.Usage)
                Return 2
            Catch ex As Net.Sockets.SocketException
                Console.Error.WriteLine("Cannot listen: " & ex.Message)
                Return 1
            End Try
        End Function
    End Module

End Namespace
