Public Class TimeLib
    ''' <summary>
    ''' Holds performance-counter ticks or Date ticks, depending on UseTimeDate when it was last
    ''' set; changing UseTimeDate without re-initializing mixes the two units.
    ''' </summary>
    Public Shared Timer0 As Long
    Dim TRD As System.Threading.Thread
    Public TimeOffset As Double      'this is the time for my CPU clock to the UTC standard...
    Public TimeOffsetValid As Boolean  'stores if the timeoffset has been completed and is valid
    Public Shared UseTimeDate As Boolean 'if this is true use Date.Now instead of the perfomrancecounter because perfcounter on a multiCPU system is tied to 1 processor and will jump time


    Public Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef lpPerformanceCount As Long) As Int32
    'returns number of CPU clocks passed
    Public Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpPerformanceFrequency As Long) As Int32
    'returns number of clocks / second

    Private Shared Function JD0(ByVal UTC As Date) As Double
        Const JDmin As Double = 15821015.0   'minimum value for Gregorian calendar
        Dim y As Long
        Dim m As Long
        Dim B As Long
        Dim D1 As Long
        Dim D2 As Long
        Dim D3 As Long
        Dim D4 As Long
        y = CLng(UTC.Year)
        m = CLng(UTC.Month)
        ' January and February count as months 13 and 14 of the previous year, so the leap day
        ' falls at the end of the counted year.
        If m = 1 Or m = 2 Then
            y = y - 1
            m = m + 12
        End If
        D1 = CLng(Int(CDbl(y) / 100))
        D2 = CLng(Int(CDbl(D1) / 4))
        B = 0
        ' Compares the real date as yyyymmdd, so the Gregorian correction B applies only after
        ' 1582-10-15; earlier dates get B = 0 (Julian calendar).
        If CLng(UTC.Year * 10000 + UTC.Month * 100 + UTC.Day) > JDmin Then
            B = 2 - D1 + D2
        End If
        D3 = CLng(Int(365.25 * CDbl(y)))
        D4 = CLng(Int(30.6001 * CDbl((m + 1))))
        ' The result is for 0h UT, hence the .5. Example: 2000-01-01 gives B=-13, D3=730134,
        ' D4=428, so 730550 + 1720994.5 = 2451544.5.
        JD0 = CDbl(B + D3 + D4 + UTC.Day) + 1720994.5
    End Function

    Public Shared Function JD(ByVal UTC As Date) As Double
        JD = JD0(UTC) + CDbl(UTC.Hour) / 24.0 + CDbl(UTC.Minute) / 1440.0 + CDbl(UTC.Second) / 86400.0 + CDbl(UTC.Millisecond) / 86400000.0
    End Function

    Public Shared Function UTtoGST(ByVal UTC As DateTime) As Date
        ' Sidereal time runs this much faster than solar time.
        Const GSTrate As Double = 1.002737908
        Dim TbeforeUT As Double
        Dim GST0 As Double
        Dim GSTequiv As Double
        Dim GSTn As Double
        Dim GSThh As Integer
        Dim GSTmm As Integer
        Dim GSTss As Integer
        Dim GSTms As Integer

        ' Julian centuries from JD 2415020.0, the reference epoch of the GST0 polynomial.
        TbeforeUT = (JD0(UTC) - 2415020.0) / 36525.0
        GST0 = 6.6460656 + 2400.051262 * TbeforeUT + 0.00002581 * TbeforeUT * TbeforeUT   'sidereal time at UT=0000
        GSTequiv = (CDbl(UTC.Hour) + CDbl(UTC.Minute) / 60.0 + CDbl(UTC.Second) / 3600.0 + CDbl(UTC.Millisecond) / 3600000) * GSTrate
        GSTn = GST0 + GSTequiv
        ' GST0 grows by about 2400 hours per century, so this removes whole days, about 100 passes
        ' for present dates.
        Do While (GSTn < 0.0)
            GSTn = GSTn + 24.0
        Loop
        Do While (GSTn > 24.0)
            GSTn = GSTn - 24.0
        Loop
        GSThh = CInt(Int(GSTn))
        GSTmm = CInt(Int((GSTn - GSThh) * 60.0))
        GSTss = CInt(Int((GSTn - CDbl(GSThh) - CDbl(GSTmm) / 60.0) * 3600.0))
        GSTms = CInt(Int((GSTn - CDbl(GSThh) - CDbl(GSTmm) / 60.0 - CDbl(GSTss) / 3600.0) * 3600.0 * 1000.0))
        If GSTms < 0 Then GSTms = 0
        If GSTms > 999 Then GSTms = 999
        ' Only the time of day is sidereal; the date stays the UT calendar date.
        UTtoGST = New Date(UTC.Year, UTC.Month, UTC.Day, GSThh, GSTmm, GSTss, GSTms)
    End Function

    Public Shared Function JulianEpoch(ByVal JD As Double) As Double
        JulianEpoch = 2000.0 + (JD - 2451545.0) / 365.25        '1/1/2000 12:00 UTC is the epoch where it = 2000.00
    End Function

    Public Shared Function GSTtoLST(ByVal GST As DateTime, ByVal Longitude As Double) As Date
        'Longitude is expressed in decimal degrees, East positive, West negative
        Dim LSTn As Double   'temporary variable representing time for Longitude=0 expressed in hours.Immediately below in parenthese is convereted to decimal degrees
        Dim LSThh As Integer
        Dim LSTmm As Integer
        Dim LSTss As Integer
        Dim LSTms As Integer
        Dim X1 As Double

        X1 = Longitude / 15.0           '360/24=15
        LSTn = CDbl(GST.Hour) + CDbl(GST.Minute) / 60.0 + CDbl(GST.Second) / 3600.0 + CDbl(GST.Millisecond / 3600000) + X1
        If LSTn < 0.0 Then LSTn += 24.0
        If LSTn >= 24.0 Then LSTn -= 24.0
        LSThh = CInt(Int(LSTn))
        If LSThh > 24 Then LSThh -= 24      'some slop error might result in LSThh=24 - Make sure its only 0 to 23
        LSTmm = CInt(Int((LSTn - LSThh) * 60.0))
        LSTss = CInt(Int((LSTn - LSThh - CDbl(LSTmm) / 60.0) * 3600.0))
        ' CInt rounds instead of truncating, so the result can reach 1000 or fall below 0, hence
        ' the clamps below.
        LSTms = CInt(((LSTn - LSThh - CDbl(LSTmm) / 60.0 - LSTss / 3600.0) * 3600.0) * 1000)
        If LSTms < 0 Then LSTms = 0
        If LSTms > 999 Then LSTms = 999
        GSTtoLST = New Date(GST.Year, GST.Month, GST.Day, LSThh, LSTmm, LSTss, LSTms)
    End Function

    Public Shared Function LSTtoLSTRad(ByVal LST As Date) As Double
        'LST is expressed in hours, 0..24 LSTRad is expressed in radians: the precision is limit by the millisecond (ms), so we really can keep 1 ms precision
        LSTtoLSTRad = (CDbl(LST.Hour) + CDbl(LST.Minute) / 60.0 + CDbl(LST.Second) / 3600.0 + CDbl(LST.Millisecond / 3600000.0)) * System.Math.PI / 12.0
        ValleRa.MathLib.DeSpin0To2Pi(LSTtoLSTRad)
    End Function

    Public Shared Function Seconds(Optional ByVal Initialize As Boolean = False) As Double
        'if Initialize is TRUE, it sets Timer0 to be ZERO and then returns the current time in seconds
        Dim Ticks As Long
        Dim TicksPerSecond As Long

        If UseTimeDate = False Then
            QueryPerformanceCounter(Ticks)
            QueryPerformanceFrequency(TicksPerSecond)
            If Initialize Then
                ' Timer0 is Shared, so this resets the reference for every instance and caller.
                Timer0 = Ticks
            End If
            If TicksPerSecond > 0 Then
                ' Six decimals keep microsecond resolution.
                Seconds = Math.Round(CDbl(Ticks - Timer0) / CDbl(TicksPerSecond), 6)             'placing this in a double will give us to the nearest microsecond
            Else
                Seconds = 0.0
            End If
        Else
            Ticks = Date.Now.Ticks                          'Date.Now gives Ticks across Processors
            If Initialize Then
                Timer0 = Ticks
            End If
            Seconds = Math.Round(CDbl(Ticks - Timer0) / CDbl(10000000), 6)  '10 million ticks per second
        End If
    End Function

    Public Shared Function Time() As Double
        'returns time in seconds without updating Timer0
        Dim Ticks As Long
        Dim TicksPerSecond As Long

        If UseTimeDate = False Then
            QueryPerformanceCounter(Ticks)
            QueryPerformanceFrequency(TicksPerSecond)
            If TicksPerSecond > 0 Then
                Time = Math.Round(CDbl(Ticks) / CDbl(TicksPerSecond), 6)
            Else
                Time = 0.0
            End If
        Else
            Ticks = Date.Now.Ticks                         '10,000,000 ticks per second
            Time = Math.Round(CDbl(Ticks - Timer0) / CDbl(10000000), 6)
        End If
    End Function

    Public Sub New()
        Dim Ticks As Long

        If UseTimeDate = False Then
            QueryPerformanceCounter(Ticks)
            Timer0 = Ticks
        Else
            Ticks = Date.Now.Ticks
            Timer0 = Ticks
        End If
        ' TimeOffsetValid stays False until the background query finishes.
        StartTimeOffset()
    End Sub
    Private Sub GetTimeOffset()
        'The offset is determined by calling w32tm /monitor against pool.ntp.org and reading the response.
        'Response looks like:
        'Current Time: 8:55:45 AM
        'NTP: +45.35074 + / -0.1521991 seconds. The server is stratum 3.
        Dim proc As New Process
        Dim StartInfo As New ProcessStartInfo
        Dim reader As IO.StreamReader
        Dim writer As IO.StreamWriter
        Dim Message As String
        Dim StrLen As Integer
        Dim TheNTPChar As Integer
        Dim Start As String
        Dim Finish As Integer
        Dim Finish2 As String

        TimeOffsetValid = False

        StartInfo.FileName = "cmd"
        StartInfo.RedirectStandardInput = True
        StartInfo.RedirectStandardOutput = True
        StartInfo.UseShellExecute = False
        StartInfo.CreateNoWindow = True
        proc.StartInfo = StartInfo
        proc.Start()

        reader = proc.StandardOutput
        writer = proc.StandardInput
        writer.WriteLine("C:\windows\system32\w32tm.exe /monitor /computers:pool.ntp.org")
        ' Without exit, cmd never ends and ReadToEnd below would block forever.
        writer.WriteLine("exit")
        ' Blocks until cmd exits, which is why this runs on a background thread.
        Message = reader.ReadToEnd
        writer.Close()
        reader.Close()
        proc.WaitForExit()
        proc.Close()

        StrLen = Len(Message)
        TheNTPChar = InStr(Message, "NTP: ")
        'key = <+/-> time
        If TheNTPChar <> 0 Then
            'cut off everything left of Current NTP
            Start = Right(Message, StrLen - (TheNTPChar + 4))
            Finish = InStr(Start, " ")
            If Finish >= 4 Then
                ' Keeps the text up to two characters before the first space; Finish >= 4 ensures
                ' at least two characters are kept.
                Finish2 = Left(Start, Finish - 2)
                If IsNumeric(Finish2) Then
                    TimeOffset = CDbl(Finish2)
                    TimeOffsetValid = True
                    Exit Sub
                End If
            End If
        End If

        'Response was bad so set it to a HUGE value so it won't be used.
        ' WARNING: DO NOT CHANGE THIS VALUE WITHOUT CHECKING PROGRAM -- TEST IS FOR 1E+99 EXACTLY IN STRLIB 
        TimeOffset = 1.0E+99
        ' Valid here only means the query has finished; callers must still check for the 1E+99
        ' value before using TimeOffset.
        TimeOffsetValid = True
    End Sub

    Public Sub StartTimeOffset()
        'this determines the time offset of the CPU clock to an NTP time server
        TimeOffsetValid = False
        TRD = New System.Threading.Thread(AddressOf GetTimeOffset)
        ' A background thread does not keep the application alive while w32tm is still waiting on
        ' the server.
        TRD.IsBackground = True
        TRD.Start()
    End Sub

    Public Shared Function GetTimeInSeconds() As Double
        Return Now.Ticks / 10000000.0
    End Function

    Public Shared Function GetEpochNow() As Double
        ' Example: JD 2451910.25 (one Julian year after J2000.0) gives 2001.0.
        Return JulianEpoch(JD(Now.ToUniversalTime))       'this is UTC NOW in Julian Epoch time
    End Function
End Class
