Public Class ACT

    ''' <summary>
    ''' Seconds. Adding 32.184 gives the offset applied to the time argument of the ephemeris
    ''' functions. It is shared by every caller, so setting it changes the results of all later
    ''' calls.
    ''' </summary>
    Public Shared LeapSeconds As Double = 33.0
    'ACT performs astronomical coordinate transformations
    'This module contains routines to convert from all of the reference frames to other reference frames, and to the X, Y, Z, ALT, and AZ coordinates of the observed object.
    'Like most of ValleRa, This code is tested to be accurate within 1 arcsecond, however, it is faster than SOFA.  When comparing to SOFA, 5-arcsecond accuracy was expected.
    'ACT has the following capabilities:
    '1)Precession between an OS epoch and another OS epoch
    '2)Conversion from OS epoch to reference frame of the epoch
    '3)Conversion between X and Theta-Phi 
    '4)Conversion from X to Alt-Az
    '5)Nutation
    '6)Aberration
    '7)Rise, set, transit of objects
    '8)Get compass heading for an object
    '9)Coordinate conversion between many coordinate frames. 

#Region "Conversion between apparent, precessed apparent, and J2000, both ways"
    Public Shared Sub FromJDToJ2000(ByVal FromJD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByRef RARadJ2000 As Double, ByRef DecRadJ2000 As Double)
        'This converts from an apparent epoch to the J2000 reference frame. 
        'Include: JD apparent, RA (RAD, Apparent), DEC (RAD, apparent)
        'Outputs: RA2000 (Rad), DEC2000 (Rad)
        'This is suitable for use with GPS clocks. 
        Dim RARadMean As Double
        Dim DecRadMean As Double
        ' Frame-of-date corrections are removed before precessing, the reverse of the order in
        ' FromJ2000ToJD, so each step undoes the one applied last.
        ApparentToMean(FromJD, RARadApp, DecRadApp, RARadMean, DecRadMean)
        Precess(FromJD, JulianDay(2000), RARadMean, DecRadMean, RARadJ2000, DecRadJ2000)
        ' The reflection names the same point on the sphere. Example: Dec 91 degrees becomes 89
        ' degrees with RA moved by 12 hours.
        If DecRadJ2000 > PI / 2 Then
            DecRadJ2000 = PI - DecRadJ2000
            RARadJ2000 = RARadJ2000 + PI
            If RARadJ2000 > 2 * PI Then RARadJ2000 -= 2 * PI
        End If
        If -DecRadJ2000 > PI / 2 Then
            DecRadJ2000 = -(PI + DecRadJ2000)
            RARadJ2000 = RARadJ2000 + PI
            If RARadJ2000 > 2 * PI Then RARadJ2000 -= 2 * PI
        End If
        ' RA leaves this routine in 0..2*PI.
        If RARadJ2000 < 0 Then RARadJ2000 += 2 * PI
    End Sub
    Public Shared Sub FromJ2000ToJD(ByVal ToJD As Double, ByVal RARadJ2000 As Double, ByVal DecRadJ2000 As Double, ByRef RARadApp As Double, ByRef DecRadApp As Double)
        'This converts from the J2000 reference frame to an apparent epoch (JD).  
        'Include: JD, RA2000 (Rad), DEC2000 (Rad)
        'Outputs: RA (Rad, Apparent), DEC (Rad, apparent)
        'This is suitable for use with SpaceMap. 
        Dim RARadMean As Double
        Dim DecRadMean As Double
        ' Precess to the mean frame of ToJD first; nutation and aberration are then applied in
        ' that frame.
        Precess(JulianDay(2000), ToJD, RARadJ2000, DecRadJ2000, RARadMean, DecRadMean)
        MeanToApparent(ToJD, RARadMean, DecRadMean, RARadApp, DecRadApp)

        If DecRadApp > PI / 2 Then
            DecRadApp = PI - DecRadApp
            RARadApp = RARadApp + PI
            If RARadApp > 2 * PI Then RARadApp -= 2 * PI
        End If
        If -DecRadApp > PI / 2 Then
            DecRadApp = -(PI + DecRadApp)
            RARadApp = RARadApp + PI
            If RARadApp > 2 * PI Then RARadApp -= 2 * PI
        End If
        If RARadApp < 0 Then RARadApp += 2 * PI
    End Sub
#End Region


#Region "Epoch Conversions"
    ''' <summary>
    ''' Julian years are 365.25 days, counted from JD 2451545 = 2000.0. Example: JD 2451910.25 gives
    ''' 2001.0.
    ''' </summary>
    Public Shared Function JulianEpoch(ByVal JD As Double) As Double
        'This gives the Julian Epoch (defined as an Os year) from an observed JD.
        JulianEpoch = 2000 + (JD - 2451545) / 365.25
    End Function
    Public Shared Function JulianDay(ByVal JulianEpoch As Double) As Double
        'This gives the JD which corresponds to a julian epoch (passed as an OS year).
        JulianDay = (JulianEpoch - 2000) * 365.25 + 2451545
    End Function
#End Region

#Region "Precession"
    Public Shared Sub Precess(ByVal JD0 As Double, ByVal JD1 As Double, ByVal RARad0 As Double, ByVal DecRad0 As Double, ByRef RARad1 As Double, ByRef DecRad1 As Double)
        'Precesses coordinates from the epoch of JD0 to the epoch of JD1.
        'Inputs: JD0, JD1, RA (Rad, epoch JD0), DEC (Rad, epoch JD0)
        'Outputs: RA (Rad, epoch JD1), DEC (Rad, epoch JD1)
        Dim Epoch0 As Double = 2000 + (JD0 - 2451545) / 365.25
        Dim Epoch1 As Double = 2000 + (JD1 - 2451545) / 365.25
        'Centuries from J2000 to the starting epoch, and centuries between the two epochs.
        Dim T0 As Double = (Epoch0 - 2000) / 100
        Dim Span As Double = (Epoch1 - Epoch0) / 100
        ' Zeta, Zee and ThetaArcSec are the three precession angles in arcseconds; their rates
        ' depend on the starting epoch. Example: from J2000 to J2100 (T0 = 0, Span = 1), Zeta =
        ' 2306.2181 + 0.30188 = 2306.52 arcseconds, about 0.641 degrees.
        Dim ZetaRate As Double = 2306.2181 + 1.39656 * T0 - 0.000139 * T0 ^ 2
        Dim Zeta As Double, Zee As Double
        Dim ThetaRate As Double = 2004.3109 - 0.8533 * T0 - 0.000217 * T0 ^ 2
        Zeta = ZetaRate * Span + (0.30188 - 0.000345 * T0) * Span ^ 2
        Zee = ZetaRate * Span + (1.09468 + 0.000066 * T0) * Span ^ 2
        Dim ThetaArcSec As Double = ThetaRate * Span + (-0.42665 - 0.000217 * T0) * Span ^ 2
        'Arcseconds to radians:
        Dim ArcSecToRad As Double = 0.00000484813681109536
        Zeta *= ArcSecToRad
        Zee *= ArcSecToRad
        Dim ThetaRad As Double = ThetaArcSec * ArcSecToRad
        Dim CosZeta As Double = Math.Cos(Zeta)
        Dim SinZeta As Double = Math.Sin(Zeta)
        Dim CosZee As Double = Math.Cos(Zee)
        Dim SinZee As Double = Math.Sin(Zee)
        Dim CosTheta As Double = Math.Cos(ThetaRad)
        Dim SinTheta As Double = Math.Sin(ThetaRad)
        'Rotation matrix:
        Dim XX As Double = CosZeta * CosTheta * CosZee - SinZeta * SinZee
        Dim XY As Double = -SinZeta * CosTheta * CosZee - CosZeta * SinZee
        Dim XZ As Double = -SinTheta * CosZee
        Dim YX As Double = CosZeta * CosTheta * SinZee + SinZeta * CosZee
        Dim YY As Double = -SinZeta * CosTheta * SinZee + CosZeta * CosZee
        Dim YZ As Double = -SinTheta * SinZee
        Dim ZX As Double = CosZeta * SinTheta
        Dim ZY As Double = -SinZeta * SinTheta
        Dim ZZ As Double = CosTheta
        'Unit vector of the starting position:
        Dim V0X As Double = Math.Cos(RARad0) * Math.Cos(DecRad0)
        Dim V0Y As Double = Math.Sin(RARad0) * Math.Cos(DecRad0)
        Dim V0Z As Double = Math.Sin(DecRad0)
        'Rotated vector:
        Dim V1X As Double = XX * V0X + XY * V0Y + XZ * V0Z
        Dim V1Y As Double = YX * V0X + YY * V0Y + YZ * V0Z
        Dim V1Z As Double = ZX * V0X + ZY * V0Y + ZZ * V0Z
        Dim V1XY As Double = Math.Sqrt(V1X ^ 2 + V1Y ^ 2)
        ' V1XY is never negative, so Dec stays within -PI/2..PI/2; RA is wrapped to 0..2*PI below.
        DecRad1 = Math.Atan2(V1Z, V1XY)
        RARad1 = Math.Atan2(V1Y, V1X)
        If RARad1 < 0 Then RARad1 += TWOPI
        If RARad1 > TWOPI Then RARad1 -= TWOPI
    End Sub
#End Region

#Region "Object Conversions"
    ''' <summary>
    ''' Theta is measured from +Z (the zenith), 0..PI, and Phi from +X, 0..2*PI. P need not be unit
    ''' length, since both angles come from Atan2 ratios. At the zenith X and Y are zero and Phi
    ''' comes out 0. A negative Tsign returns (-Theta, Phi + PI), which names the same direction.
    ''' </summary>
    Public Overloads Shared Sub XtoThetaPhi(ByVal P As MathLib.Vect3, ByVal Tsign As Integer, ByRef Theta As Double, ByRef Phi As Double)
        'Converts from the X vector to an interesting coordinate.
        'Inputs:  The vector X, Tsign, and the ThetaPhi.
        'Outputs:  Theta, Phi such that XTheta, Phi is the same as X
        'TSign is 1 for X into the unit circle.

        Dim XP As Double 'Vector dropped to the X-Y plane.
        XP = Math.Sqrt(P.X ^ 2 + P.Y ^ 2)

        'Calculate Phi:
        Phi = Math.Atan2(P.Y, P.X)
        If Phi < 0.0 Then Phi += TWOPI
        Theta = Math.Atan2(XP, P.Z)
        If Tsign < 0 Then
            Theta = -Theta
            Phi = Phi + PI
            DeSpin0To2Pi(Phi)
        End If
    End Sub
    Public Overloads Shared Function ThetaPhiToX(ByVal Theta As Double, ByVal Phi As Double) As MathLib.Vect3
        'Translates Theta, Phi into X.

        Dim X As New MathLib.Vect3
        X.X = Math.Cos(Phi) * Math.Sin(Theta)
        X.Y = Math.Sin(Phi) * Math.Sin(Theta)
        X.Z = Math.Cos(Theta)

        Call Normalize(X)

        Return X
    End Function
    Public Shared Function ApparentToX(ByVal RARadApp As Double, ByVal DecRadApp As Double, ByVal LSTRad As Double, ByVal JD As Double, ByVal Latitude As Double, Optional ByVal Refraction As Boolean = False, Optional ByVal Temperature As Double = 15, Optional ByVal Pressure As Double = 1000.0) As MathLib.Vect3
        'This converts from apparent coordinates to X using the location of the observer.
        'Inputs:  RA, Dec (rad, apparent), LST (rad), JD, Latitude (degrees), refraction indicator, temperature (C), pressure (millibars)
        'The JD and temperature and pressure are only required for refraction.
        'Outputs: X (relative to the origin of the scope)
        'This is a suitable forward strategy for the 0-point capture strategy
        Dim Ha As Double
        Dim Hr As Double
        Dim Dc As Double
        Dim DeltaRA As Double
        Dim X As New MathLib.Vect3

        Dim Lmbda As Double
        Lmbda = DegToRad(Latitude)

        ' Hr is the colatitude and Dc the polar distance, both in radians.
        Hr = PiOverTwo - Lmbda
        Dc = PiOverTwo - DecRadApp
        DeltaRA = LSTRad - RARadApp
        ' Ha is the hour angle shifted by a quarter turn so the terms below land in the horizon
        ' frame. Example: an object on the meridian (LST = RA) with Dec equal to the latitude
        ' gives Ha = -PI/2 and X = (0, 0, 1), the zenith.
        Ha = -(PiOverTwo + DeltaRA)
        X.Y = -Math.Cos(Ha) * Math.Sin(Dc)
        X.X = Math.Sin(Ha) * Math.Sin(Dc) * Math.Cos(Hr) + Math.Cos(Dc) * Math.Sin(Hr)
        X.Z = Math.Cos(Dc) * Math.Cos(Hr) - Math.Sin(Ha) * Math.Sin(Dc) * Math.Sin(Hr)
        Normalize(X)
        If Refraction Then
            'Correct for refraction
            Dim Theta As Double
            Dim Phi As Double
            ' Refraction only changes the zenith distance, so Phi is kept and only Theta is
            ' adjusted.
            XtoThetaPhi(X, 1, Theta, Phi)
            Refract(Theta, True, Pressure, Temperature)
            Return ThetaPhiToX(Theta, Phi)
        Else
            Return X
        End If
    End Function
    Public Shared Function J2000toX(ByVal RARad2000 As Double, ByVal DecRad2000 As Double, ByVal LSTRad As Double, ByVal JD As Double, ByVal Latitude As Double, Optional ByVal Refraction As Boolean = False, Optional ByVal Temperature As Double = 15, Optional ByVal Pressure As Double = 1000.0) As MathLib.Vect3
        'This takes precession, aberration, and nutation into account. 
        '2) Then includes aberration
        '3) Then includes precession
        'It also corrects for atmospheric refraction, if requested. 
        'For most applications, this is an appropriate solver to use.
        '       REFRACTION ADJUSTS SCALER ZEROS OF X, THETA, AND PHI.  
        'Inputs:  RA 2000, Dec 2000 radians, LSTRad, JD, Latitude, refraction indicator, pressure (millibars), temperature (C).
        'Outputs:  X (in the X coordinate system)
        Dim RARadApp As Double
        Dim DecRadApp As Double
        'Begin by precessing and converting to apparent coordinates.
        FromJ2000ToJD(JD, RARad2000, DecRad2000, RARadApp, DecRadApp)
        Return ApparentToX(RARadApp, DecRadApp, LSTRad, JD, Latitude, Refraction, Temperature, Pressure)
    End Function
    Public Shared Sub XtoApparent(ByVal R As MathLib.Vect3, ByVal LSTRad As Double, ByVal JD As Double, ByRef RARadApp As Double, ByRef DecRadApp As Double, ByVal Latitude As Double, Optional ByVal Refraction As Boolean = False, Optional ByVal Temperature As Double = 15, Optional ByVal Pressure As Double = 1000.0)
        'From an observation in the X coordinate system, this returns the apparent coordinates.  It also corrects for atmospheric refraction, if requested. 
        'This is a suitable solution if the object is a celestial object in the same reference
        'frame as the observatory. 
        '       REFRACTION ADJUSTS SCALER ZEROS OF X, THETA, AND PHI.  _
        'Inputs:  X, LSTRad, JD, latitude, refraction indicator, pressure (millibars), temperature (C)
        'Outputs:  RA (Rad, Apparent), DEC (Rad, apparent). 

        Dim HaRot As Double
        Dim LambdaOfs As Double
        Dim Rp As New MathLib.Vect3
        Dim Ra As Double
        Dim XH As Double, XD As Double, XV As Double

        ' Latitude is in degrees here, as in ApparentToX; LambdaOfs is the colatitude in radians.
        LambdaOfs = PiOverTwo - DegToRad(Latitude)
        Rp = R
        If Refraction Then
            'Correct for refraction.
            Dim Theta As Double
            Dim Phi As Double
            XtoThetaPhi(R, 1, Theta, Phi)
            Refract(Theta, False, Pressure, Temperature)
            Rp = ThetaPhiToX(Theta, Phi)
        End If
        'Rotate the observed direction to the equator of date.
        XH = Rp.X * Math.Cos(LambdaOfs) - Rp.Z * Math.Sin(LambdaOfs)
        XD = Rp.Y
        XV = Rp.X * Math.Sin(LambdaOfs) + Rp.Z * Math.Cos(LambdaOfs)
        Ra = Math.Sqrt(XH ^ 2 + XD ^ 2 + XV ^ 2)
        ' A zero vector is left as it is; Dec and the hour angle then both come out 0.
        If Ra > 0 Then
            XH /= Ra
            XD /= Ra
            XV /= Ra
        End If
        '2)Calculate apparent dec:
        Ra = Math.Sqrt(XH * XH + XD * XD)
        DecRadApp = Math.Atan2(XV, Ra)
        '3)Calculate apparent RA:
        HaRot = Math.Atan2(-XD, -XH)
        RARadApp = LSTRad + HaRot
        DeSpin0To2Pi(RARadApp)
    End Sub
    Public Shared Sub XtoJ2000(ByVal R As MathLib.Vect3, ByVal LSTRad As Double, ByVal JD As Double, ByRef RARad2000 As Double, ByRef DecRad2000 As Double, ByVal Latitude As Double, Optional ByVal Refraction As Boolean = False, Optional ByVal Temperature As Double = 15, Optional ByVal Pressure As Double = 1000.0)
        'From an observation in the X coordinate system, this returns the coordinates in the J2000 coordinate system.  It also corrects for atmospheric refraction, if requested. 
        'For most applications, this is an appropriate solver to use.  If both apparent and J2000 are wanted, maybe another solver is better.
        'It incorporates information from:
        '1)Precession
        '2)Aberration
        '3)Nutation
        'REFRACTION ADJUSTS SCALER ZEROS OF X, THETA, AND PHI.  
        'Inputs:  X, JD, LST, latitude
        'Outputs:  RA (Rad, J2000), DEC (Rad, J2000).
        Dim RARadApp As Double
        Dim DecRadApp As Double

        XtoApparent(R, LSTRad, JD, RARadApp, DecRadApp, Latitude, Refraction, Temperature, Pressure)
        FromJDToJ2000(JD, RARadApp, DecRadApp, RARad2000, DecRad2000)
    End Sub


    Public Shared Sub AltAztoJ2000(ByVal Alt As Double, ByVal Az As Double, ByVal LSTRad As Double, ByVal JD As Double, ByRef RARad2000 As Double, ByRef DecRad2000 As Double, ByVal Latitude As Double, Optional ByVal Refraction As Boolean = False, Optional ByVal Temperature As Double = 15, Optional ByVal Pressure As Double = 1000.0)
        'Converts from Azimuthal mount Alt-Az coordinates to J2000 coordinates (the standard reference frame). 
        'Uses the LST and the latitude to convert overhead to equatorial coordinates. 
        'For most applications, use this solver.
        'Inputs: Alt (Deg),Az (Deg), JD, LSTRad, latitude
        'Outputs: RA (Rad,J2000), DEC(Rad, J2000)

        Dim Theta As Double
        Dim Phi As Double

        Call AltAztoThetaPhi(Alt, Az, Theta, Phi)
        XtoJ2000(ThetaPhiToX(Theta, Phi), LSTRad, JD, RARad2000, DecRad2000, Latitude, Refraction, Temperature, Pressure)
    End Sub
    Public Shared Sub J2000toAltAz(ByVal RARad2000 As Double, ByVal DecRad2000 As Double, ByVal LSTRad As Double, ByVal JD As Double, ByRef Alt As Double, ByRef Az As Double, ByVal Latitude As Double, Optional ByVal Refraction As Boolean = False, Optional ByVal Temperature As Double = 15, Optional ByVal Pressure As Double = 1000.0)
        'Converts object J2000 coordinates to alt-az coordinates using the LST and observer's latitude. 
        'This is suitable for use to point an azimuthal mount.
        'Inputs: RA(Rad,J2000),DEC(Rad, J2000), JD, LSTRad, latitude
        'Outputs: Alt (Deg), Az (Deg)

        Dim Theta As Double
        Dim Phi As Double

        XtoThetaPhi(J2000toX(RARad2000, DecRad2000, LSTRad, JD, Latitude, Refraction, Temperature, Pressure), 1, Theta, Phi)
        ThetaPhiToAltAz(Theta, Phi, Alt, Az)
    End Sub
    Public Shared Sub AltAztoThetaPhi(ByVal Alt As Double, ByVal Az As Double, ByRef Theta As Double, ByRef Phi As Double)
        'This module converts ALT and AZ to Theta and Phi.
        '1)First, it translates ALT into Theta. 
        'Note that Theta is referred to zenith, while ALT is referred to horizon. 
        '2)Then, it translates AZ into Phi. 
        '   Positive Phi is to the west, while positive Az is to the east. 
        'Inputs: Alt (Deg), Az (Deg)
        'Outputs: Theta (Rad), Phi(Rad)
        Theta = PiOverTwo - DegToRad(Alt)
        ' Az grows to the east and Phi to the west, hence the sign change. Example: Alt 30, Az 90
        ' gives Theta = 60 degrees (1.047 rad) and Phi = 270 degrees.
        Phi = -DegToRad(Az)
        DeSpin0To2Pi(Phi)
    End Sub
    Public Shared Sub ThetaPhiToAltAz(ByVal Theta As Double, ByVal Phi As Double, ByRef Alt As Double, ByRef Az As Double)
        'Conversion from the Theta, Phi system to the Alt-Az system. 
        '1)First, Theta is translated to alt (PiOverTwo - Theta)
        '2)Then, Phi is translated to Az by the negative. 
        '3)If Az < 0, then 360 is added to az to make it positive.
        Alt = RadToDeg(PiOverTwo - Theta)
        Az = -RadToDeg(Phi)
        ' With Phi in 0..2*PI, Az starts in -360..0. One shift of 360 brings it to 0..360, and an
        ' exact 360 becomes 0.
        If Az < 0.0 Then Az = Az + 360.0
        If Az >= 360.0 Then Az = Az - 360
    End Sub
    ''' <summary>
    ''' ZD is a zenith distance in radians and is replaced in place. With ToApparentPosition True, a
    ''' true position is moved to where it appears in the sky; with False, an observed position is
    ''' moved back. Pressure is in millibars, temperature in Celsius.
    ''' </summary>
    Public Shared Sub Refract(ByRef ZD As Double, ByVal ToApparentPosition As Boolean, ByVal Pressure As Double, ByVal Temperature As Double)
        'Converts a good position to an apparent position.
        'Inputs:  ZD = 90-Apparent, Pressure millibars, Temperture C, logical in 'BPA' or 'APB' conversion. 
        'Returns: The refracted element. 
        'Start with standard mean atmosphere at zero altitude, the extinction coefficient k is defined, and model depends only on 
        'zenith distance:
        Dim RefractionConstant As Double
        ' Scales refraction by air density: 1.0 at 1010 mb and 10 C (283 K). Example: 1000 mb and
        ' 15 C give 1000/1010 * 283/288 = 0.973.
        RefractionConstant = Pressure / 1010.0 * 283.0 / (273.0 + Temperature)
        If ToApparentPosition Then
            Dim Elevation As Double, Refraction As Double, ApparentElevation As Double
            Elevation = 90.0 - ZD * 180 / PI
            'Now correct for air at other than 10 C and 1010 mb:
            Refraction = RefractionConstant * 0.017 / Math.Tan(DegToRad(Elevation + 10.3 / (Elevation + 5.11)))
            ApparentElevation = Elevation + Refraction
            ZD = (90.0 - ApparentElevation) * PI / 180
        Else
            Dim Refraction As Double, ApparentElevation As Double, Elevation As Double
            ApparentElevation = 90.0 - ZD * 180 / PI
            ' The first estimate uses a formula written in terms of apparent elevation, with a
            ' 1/60 degree coefficient.
            Refraction = RefractionConstant * (1.0 / 60) / Math.Tan(DegToRad(ApparentElevation + 7.31 / (ApparentElevation + 4.4)))
            Elevation = ApparentElevation - Refraction
            'for the next step, can use either estimated or actual elevation:
            Refraction = RefractionConstant * 0.017 / Math.Tan(DegToRad(Elevation + 10.3 / (Elevation + 5.11)))
            Elevation = ApparentElevation - Refraction
            'One more time!
            Refraction = RefractionConstant * 0.017 / Math.Tan(DegToRad(Elevation + 10.3 / (Elevation + 5.11)))
            Elevation = ApparentElevation - Refraction
            ZD = (90.0 - Elevation) * PI / 180
        End If
    End Sub
#End Region
#Region "Rise, set, transit"
    Public Shared Sub RiseSetTransit(ByVal RARad2000 As Double, ByVal DecRad2000 As Double, ByVal JD As Double, ByVal LSTRad As Double, ByVal Latitude As Double, ByVal LTRad As Double, ByRef Circumpolar As Boolean, ByRef LTRiseRad As Double, ByRef LTSetRad As Double, ByRef LTTransitRad As Double)
        'This routine takes the J2000 coordinates of an object and returns local time rad of rise, set, and transit.  Like all NORRELIX lib functions, it is intended to be reasonably efficient for eventual FPGA usage or embedded usage.
        'INPUTS: RA (rad, j2000), DEC (rad, j2000), JD (current), LSTRad (current), latitude (deg), LTRad (current)
        'OUTPUTS:  Circumpolar (indicates if the object sets or not), lt of rise, lt of set, and lt of transit (Rad). 

        'LTHA, the local time hour angle, is the angle between the object and it's transit. An astronomical hour angle is measured in the West.  HA = LT-LTtransit
        'Circumpolar satellites have an hour angle that is either always less or always greater than 180 degrees. 
        'LTtransit, the Local time of transit, is stated for the observer by the following equation  LTtransit = LT + HA (by definition.)
        'Basic algorithm:
        'LTtransit=LT + HA
        'HA = Mean ST - RA
        'LT = UT + Long
        'For an observer, Mean ST = Mean LST.  Therefore, LTtransit = LST-long + MST - RA
        'From this equation, it can be seen that for any observer, the LT of object transit remains unchanged, but can wrap over a longitude of 0.
        'If it WERE TRUE THAT MST=LST, then the LST of transit would be unchanged for an object. 

        Dim Phi As Double
        Phi = DegToRad(Latitude)
        Dim X As Double
        Dim Ha As Double
        Dim LSTtoLT As Double
        Dim DecodeApp As Double
        Dim RAApp As Double

        'Calculate the object's hour angle.
        FromJ2000ToJD(JD, RARad2000, DecRad2000, RAApp, DecodeApp)
        X = -Math.Tan(Phi) * Math.Tan(DecodeApp)
        'By definition, the RA of the transit is equal to the LST of the transit.  Therefore, the hour angle of an object is:
        ' X = Cos-1(-tan(Latitude)*tan(Dec)) = RA of transit-RA (rise or set) = LST of transit-LST(rise or set)
        If X >= 1 Or X <= -1 Then
            Circumpolar = True
        Else
            Circumpolar = False
        End If
        ' When Circumpolar is true, LTRiseRad and LTSetRad keep whatever the caller passed in;
        ' only LTTransitRad is written.
        If Not Circumpolar Then
            ' This equals the arccosine of X, an hour angle from 0 to PI.
            Ha = Math.Atan2(Math.Sqrt(1 - X ^ 2), X)
            'Note the HA spherical trig and the fact that the LST = RA for the transit, the LST of rise/set is:
            'LSTtransit-(spherical trig)=LST(rise/set)

            'Now for the LST->LT trick.
            'Now, to convert LST to LT, from:
            ' LTobs = LST + LSTtoLT, then 
            ' LSTofTransit - HA - LST(rise/set) = LSTtoLT
            ' LT(rise/set) = LST(rise/set) + LST to LT
            'The divisor is 2*PI scaled by the ratio of sidereal to solar time.
            'Solve for LST to LT
            LSTtoLT = (RAApp - Ha - LSTRad) / 6.300388668550643
            ' A negative fraction means the event is already past for today. Adding one day moves
            ' it to the next occurrence, so the times are reported as coming events.
            If LSTtoLT < 0 Then LSTtoLT += 1
            LTRiseRad = LTRad + LSTtoLT * TWOPI
            If LTRiseRad > TWOPI Then LTRiseRad = LTRiseRad - TWOPI

            'Solve for LT set
            LSTtoLT = (RAApp + Ha - LSTRad) / 6.300388668550643
            If LSTtoLT < 0 Then LSTtoLT += 1
            LTSetRad = LTRad + LSTtoLT * TWOPI
            If LTSetRad > TWOPI Then LTSetRad = LTSetRad - TWOPI

        End If

        ' Transit needs no hour-angle offset, because at transit the local sidereal time equals
        ' the right ascension.
        LSTtoLT = (RAApp - LSTRad) / 6.300388668550643
        If LSTtoLT < 0 Then LSTtoLT += 1
        LTTransitRad = LTRad + LSTtoLT * TWOPI
        If LTTransitRad > TWOPI Then LTTransitRad = LTTransitRad - TWOPI
    End Sub
#End Region
#Region "Aberration, Nutation, Precession"
    Public Shared Function LongitudeOfPerihelion(ByVal JD As Double) As Double
        'This algorithm is accurate to 1/100 arcsecond. 
        Dim UTol As Double
        'LeapSeconds + 32.184 = number of leap seconds which occurred plus the adjustment between 
        'atomic time and ephemeris time
        UTol = (LeapSeconds + 32.184) / 3155760000.0#
        Dim U As Double
        ' U counts Julian centuries from J2000, JD 2451545.0. Example: JD 2488070 gives U = 1.0.
        U = (JD - 2451545.0) / 36525.0 + UTol
        LongitudeOfPerihelion = 102.93735 + 0.71953 * U + 0.00046 * U * U
        LongitudeOfPerihelion = LongitudeOfPerihelion * PI / 180
        DeSpin0To2Pi(LongitudeOfPerihelion)
    End Function
    Public Shared Function Eccentricity(ByVal JD As Double) As Double
        'Gives the eccentricity of the earth's orbit (dimensionless) as a function of JD.
        'This algorithm is supposed to be good to 1.0E-6.

        Dim UTol As Double
        'LeapSeconds + 32.184 = number of leap seconds which occurred plus the adjustment between 
        'atomic time and ephemeris time
        UTol = (LeapSeconds + 32.184) / 3155760000.0#
        Dim U As Double
        U = (JD - 2451545.0) / 36525.0 + UTol
        U = (JD - 2451545.0) / 36525.0
        Eccentricity = 0.016708617 - 0.000042037 * U - 0.0000001236 * U * U
    End Function

    Public Shared Function LongitudeSun(ByVal JD As Double) As Double
        'Extracted from Jean Meeus, from algorithm 25.C. Extremely precise, may have some astrometric merit
        'This gives geometric LongitudeSun and anomaly as a function of time.
        'This algorithm is good to a tenth of an arcsecond
        'sigma(ARCSEC)=0.0003*(T-1900)-*2
        'This accuracy applies from -4000 to +8000.
        'Annual precession of the equinoxes has been retained to include the barycentric shift of the sun caused
        'by the co-orbiting planets.

        Dim UTol As Double
        'LeapSeconds + 32.184 = number of leap seconds which occurred plus the adjustment between 
        'atomic time and ephemeris time
        UTol = (LeapSeconds + 32.184) / 3155760000.0#
        Dim U As Double
        U = (JD - 2451545.0) / 36525.0 + UTol
        'This gives the number of centuries since J2000
        Dim L0 As Double, M As Double, C As Double, Lm As Double
        ' L0 (mean longitude), M (mean anomaly) and C (equation of centre) are built in degrees.
        ' Their sum is the geometric longitude, wrapped to 0..2*PI.
        L0 = 280.46645 + 36000.76983 * U + 0.0003032 * U ^ 2
        M = 357.5291 + 35999.0503 * U - 0.0001559 * U ^ 2 - 0.00000048 * U ^ 3
        M = M * PI / 180
        C = (1.9146 - 0.004817 * U - 0.000014 * U * U) * Math.Sin(M)
        C += (0.019993 - 0.000101 * U) * Math.Sin(2 * M)
        C += 0.00029 * Math.Sin(3 * M) 'L0, M, C are in degrees
        Lm = L0 + C
        Lm = Lm * PI / 180.0
        DeSpin0To2Pi(Lm)
        LongitudeSun = Lm
    End Function

    Public Shared Function NLongitude(ByVal JD As Double) As Double
        'Extracted from Jean Meeus, from algorithm 31.B. Extremely precise, may have some astrometric merit
        'Returns the nutation in LongitudeSun as a function of time.
        'This algorithm is accurate to 1/2 arcsecond. 
        'Extracted from Jean Meeus, pg 197. Extremely precise, may have some astrometric merit

        Dim L As Double, U As Double, UTOL As Double
        Dim Omega As Double, A As Double 'These variables are as per Meeus
        'LeapSeconds + 32.184 = number of leap seconds which occurred plus the adjustment between 
        'atomic time and ephemeris time
        UTOL = (LeapSeconds + 32.184) / 3155760000.0#
        U = (JD - 2451545.0) / 36525.0 + UTOL
        U = (JD - 2451545.0) / 36525.0

        Omega = 125.04452 - 1934.136261 * U + 0.0020708 * U ^ 2 + U ^ 3 / 450000
        Omega = Omega * PI / 180

        L = 218.31654591 + 481267.88134236 * U - 0.00163 * U ^ 2 + U ^ 3 / 538841 - U ^ 4 / 65194000
        L = L * PI / 180
        A = LongitudeSun(JD)

        ' The terms are in arcseconds. Example: the 17.2 arcsecond leading term is 8.34E-5 rad.
        NLongitude = (-17.2 * Math.Sin(Omega) - 1.32 * Math.Sin(2 * A) - 0.23 * Math.Sin(2 * L) + 0.21 * Math.Sin(2 * Omega))
        NLongitude = NLongitude / 3600 * PI / 180
    End Function
    Public Shared Function NObliquity(ByVal JD As Double) As Double
        'This function provides the nutation in obliquity of the ecliptic for a given time
        'The accuracy of this algorithm is about one arcsecond. 
        'Extracted from Jean Meeus, pg 197. Extremely precise, may have some astrometric merit
        Dim L As Double, U As Double, UTOL As Double
        Dim Omega As Double, A As Double 'These variables are as per Meeus
        'LeapSeconds + 32.184 = number of leap seconds which occurred plus the adjustment between 
        'atomic time and ephemeris time
        UTOL = (LeapSeconds + 32.184) / 3155760000.0#
        U = (JD - 2451545.0) / 36525.0 + UTOL
        U = (JD - 2451545.0) / 36525.0
        Omega = 125.04452 - 1934.136261 * U + 0.0020708 * U ^ 2 + U ^ 3 / 450000
        Omega = Omega * PI / 180
        L = 218.31654591 + 481267.88134236 * U - 0.00163 * U ^ 2 + U ^ 3 / 538841 - U ^ 4 / 65194000
        L = L * PI / 180
        A = LongitudeSun(JD)
        NObliquity = (9.2 * Math.Cos(Omega) + 0.57 * Math.Cos(2 * A) + 0.1 * Math.Cos(2 * L) - 0.09 * Math.Cos(2 * Omega))
        'NObliquity is in arcseconds; convert to radians.
        NObliquity = NObliquity / 3600 * PI / 180
    End Function

    Public Shared Function MeanObliquity(ByVal JD As Double) As Double
        'This provides the mean obliquity of the ecliptic for any given time.
        'The algorithm is quoted as being good for +/- 10,000 years. 
        'Extracted from Jean Meeus, pg 197. Extremely precise, may have some astrometric merit
        Dim U As Double, UTOL As Double
        'LeapSeconds + 32.184 = number of leap seconds which occurred plus the adjustment between 
        'atomic time and ephemeris time
        UTOL = (LeapSeconds + 32.184) / 3155760000.0#
        U = (JD - 2451545.0) / 36525.0 + UTOL
        U = (JD - 2451545.0) / 36525.0
        ' 23.43929111 degrees is 23 degrees 26' 21.448". The bracketed terms are arcseconds, hence
        ' the division by 3600.
        MeanObliquity = 23.43929111111111 + (-46.815 * U - 0.00059 * U ^ 2 + 0.001813 * U ^ 3) / 3600
        MeanObliquity = MeanObliquity * PI / 180
    End Function
    Public Shared Function TrueObliquity(ByVal JD As Double) As Double
        'Extracted from Jean Meeus, pg 147.  Accurate to 1 arcsecond?
        'Provides the true obliquity of date as a function of JD
        TrueObliquity = MeanObliquity(JD) + NObliquity(JD)
    End Function

    Public Shared Sub EclipticToCelestialMean(ByVal JD As Double, ByVal LambdaRad As Double, ByVal BetaRad As Double, ByRef RARad As Double, ByRef DecRad As Double)
        'Converts ecliptic to celestial coordinates using the subroutine above.
        'from Jean Meeus, chapter 13
        '10 degree F3 3/3/07
        'For greater precision, this should include corrections for nutation and aberration.
        'this algorithm is accurate to about an arcsecond.
        Dim LatitudeRad As Double
        ' LatitudeRad holds the obliquity of the ecliptic, not an observer latitude. RA from Atan2
        ' lies in -PI..PI and is not wrapped; Dec from Asin lies in -PI/2..PI/2.
        LatitudeRad = MeanObliquity(JD)
        RARad = Math.Atan2((Math.Sin(LambdaRad) * Math.Cos(LatitudeRad) - Math.Tan(BetaRad) * Math.Sin(LatitudeRad)), Math.Cos(LambdaRad))
        DecRad = Math.Asin(Math.Sin(BetaRad) * Math.Cos(LatitudeRad) + Math.Cos(BetaRad) * Math.Sin(LatitudeRad) * Math.Sin(LambdaRad))
    End Sub
    Public Shared Sub EclipticToCelestialTrue(ByVal JD As Double, ByVal LambdaRad As Double, ByVal BetaRad As Double, ByRef RARad As Double, ByRef DecRad As Double)
        'Converts ecliptic to celestial coordinates using the subroutine above.
        'from Jean Meeus, chapter 13
        '10 degree F3 3/3/07
        'For greater precision, this should include corrections for nutation and aberration.
        'this algorithm is accurate to about an arcsecond.
        Dim LatitudeRad As Double
        ' True obliquity includes the nutation in obliquity; the Mean variants use MeanObliquity
        ' alone.
        LatitudeRad = TrueObliquity(JD)
        RARad = Math.Atan2((Math.Sin(LambdaRad) * Math.Cos(LatitudeRad) - Math.Tan(BetaRad) * Math.Sin(LatitudeRad)), Math.Cos(LambdaRad))
        DecRad = Math.Asin(Math.Sin(BetaRad) * Math.Cos(LatitudeRad) + Math.Cos(BetaRad) * Math.Sin(LatitudeRad) * Math.Sin(LambdaRad))
    End Sub

    Public Shared Sub CelestialToEclipticTrue(ByVal JD As Double, ByVal RARad As Double, ByVal DecRad As Double, ByRef LambdaRad As Double, ByRef BetaRad As Double)
        'Converts celestial to ecliptic coordinates using the subroutine above.
        'Extracted from Jean Meeus, chapter 13
        '10 degree F3 3/3/07 (Adapts from TT to UT)
        'For greater precision, this should include corrections for nutation and aberration.
        'this algorithm is accurate to about an arcsecond.
        Dim LatitudeRad As Double
        LatitudeRad = TrueObliquity(JD)
        LambdaRad = Math.Atan2((Math.Sin(RARad) * Math.Cos(LatitudeRad) + Math.Tan(DecRad) * Math.Sin(LatitudeRad)), Math.Cos(RARad))
        BetaRad = Math.Asin(Math.Sin(DecRad) * Math.Cos(LatitudeRad) - Math.Cos(DecRad) * Math.Sin(LatitudeRad) * Math.Sin(RARad))
    End Sub
    Public Shared Sub CelestialToEclipticMean(ByVal JD As Double, ByVal RARad As Double, ByVal DecRad As Double, ByRef LambdaRad As Double, ByRef BetaRad As Double)
        'Converts celestial to ecliptic coordinates using the subroutine above.
        'Extracted from Jean Meeus, chapter 13
        '10 degree F3 3/3/07 (Adapts from TT to UT)
        'For greater precision, this should include corrections for nutation and aberration.
        'this algorithm is accurate to about an arcsecond.
        Dim LatitudeRad As Double
        LatitudeRad = MeanObliquity(JD)
        LambdaRad = Math.Atan2((Math.Sin(RARad) * Math.Cos(LatitudeRad) + Math.Tan(DecRad) * Math.Sin(LatitudeRad)), Math.Cos(RARad))
        BetaRad = Math.Asin(Math.Sin(DecRad) * Math.Cos(LatitudeRad) - Math.Cos(DecRad) * Math.Sin(LatitudeRad) * Math.Sin(RARad))
    End Sub

#End Region

#Region "Apparent/Mean/J2000 convert"
    ''' <summary>
    ''' Forward True goes from mean to apparent; False subtracts the same correction, evaluated at
    ''' the input position. A round trip therefore agrees only to second order in the correction.
    ''' </summary>
    Public Shared Sub Nutate(ByVal Forward As Boolean, ByVal JD As Double, ByVal RARad0 As Double, ByVal DecRad0 As Double, ByRef RARad1 As Double, ByRef DecRad1 As Double)
        Dim LambdaRad0 As Double
        Dim BetaRad0 As Double
        Dim DeltaLambda As Double
        Dim DeltaEpsilon As Double
        Dim Epsilon As Double
        Dim DeltaRA As Double
        Dim DeltaDec As Double
        Dim Sign As Double
        If Forward Then
            Sign = 1
        Else
            Sign = -1
        End If

        'This module translates apparent to mean coordinates, or mean to apparent coordinates, depending on the value of boolean forward.
        'if forward = true, then mean to apparent, otherwise, apparent to mean.
        'Mean and apparent coordinates can differ by as much as 9 arcseconds, thus this conversion must not be ignored. 
        'The accuracy of this algorithm is on the order of 0.2", claimed by the references.


        'This module uses the nutation and aberration model, but does not use the precession model. 
        'Thus, the apparent and mean RA positions are generally away from the non-rotated poles. 
        'This is because Meeus' algorithms (as he notes in his book) intrinsically presume that mean just means apparent with the earth rotation vector
        'subtracted from it (and hence, is not precessed). Thus, both Meeus and this program assumes a mean equinox which drifts. 
        '10 Degree F3 3/3/07
        If Math.Abs(DecRad0 * 180 / PI) > 86 Then
            'Remember that the ecliptic coordinates are with respect to the mean earth equator. 
            Call CelestialToEclipticTrue(JD, RARad0, DecRad0, LambdaRad0, BetaRad0)
            'Now, ApparentLambda = MeanLambda + NutationInLangitude(in radians).
            'MeanLambda = ApparentLambda - NutationInLangitude(in radians)
            Call EclipticToCelestialMean(JD, LambdaRad0 + Sign * NLongitude(JD), BetaRad0, RARad1, DecRad1)
            If DecRad1 > PI / 2 Then
                DecRad1 = PI - DecRad1
                RARad1 = RARad1 + PI
                If RARad1 > 2 * PI Then RARad1 -= 2 * PI
            End If
            If -DecRad1 > PI / 2 Then
                DecRad1 = -(PI + DecRad1)
                RARad1 = RARad1 + PI
                If RARad1 > 2 * PI Then RARad1 -= 2 * PI
            End If
        Else
            DeltaLambda = NLongitude(JD)
            Epsilon = TrueObliquity(JD)
            DeltaEpsilon = NObliquity(JD)
            ' First-order shifts in radians. DeltaLambda and DeltaEpsilon are the nutation in
            ' longitude and obliquity.
            DeltaRA = (Math.Cos(Epsilon) + Math.Sin(Epsilon) * Math.Sin(RARad0) * Math.Tan(DecRad0)) * DeltaLambda - Math.Cos(RARad0) * Math.Tan(DecRad0) * DeltaEpsilon
            DeltaDec = Math.Sin(Epsilon) * Math.Cos(RARad0) * DeltaLambda + Math.Sin(RARad0) * DeltaEpsilon
            RARad1 = RARad0 + Sign * DeltaRA
            DecRad1 = DecRad0 + Sign * DeltaDec
        End If
    End Sub


    Public Shared Sub Aberrate(ByVal Forward As Boolean, ByVal JD As Double, ByVal RARad0 As Double, ByVal DecRad0 As Double, ByRef RARad1 As Double, ByRef DecRad1 As Double)
        'This module converts from Mean RA and DEC to apparent RA and DEC.
        '10 Degree F2 3/3/07
        'Note that this assumes that ra is not exactly at zero or 180 and dec is not exactly at 90 or 270.
        'If forward = True, then the scheme converts mean to apparent.  If Forward = False, then the scheme 
        'converts apparent to mean.
        'this correction is less than 20.5 ARCSECONDS, thus this is the biggest correction to be done for accurate sidecounts.
        'This algorithm is for the NORMAL aberration.
        'The accuracy of this algorithm is on the order of 0.2", claimed by the references.

        'This module uses the nutation and aberration model, but does not use the precession model. 
        'Thus, the apparent and mean RA positions are generally away from the non-rotated poles. 
        'This is because Meeus' algorithms (as he notes in his book) intrinsically presume that mean just means apparent with the earth rotation vector
        'subtracted from it (and hence, is not precessed). Thus, both Meeus and this program assumes a mean equinox which drifts. 
        '10 Degree F3 3/3/07
        Dim Zr As Double
        'The constant of solar aberration:
        Zr = 20.49552
        Dim Sf As Double 'The sun's longitude
        Dim e As Double 'The eccentricity of the earth's orbit
        Dim Perihelion As Double 'The longitude of the perihelion of the earth's orbit
        Dim Epsilon As Double 'The obliquity of the ecliptic does not appear to change due to displacement of the orbit of the earth, thus
        Dim LambdaRad0 As Double 'Ecliptic longitude
        Dim BetaRad0 As Double 'Ecliptic latitude
        Dim DeltaLambdaRad As Double
        Dim DeltaBetaRad As Double

        Dim DeltaRA As Double
        Dim DeltaDec As Double

        Dim Sign As Double

        Sf = LongitudeSun(JD)
        e = Eccentricity(JD)
        Perihelion = LongitudeOfPerihelion(JD)
        Epsilon = TrueObliquity(JD)
        If Forward Then
            Sign = 1
        Else
            Sign = -1
        End If

        ' At 85 degrees, 1/cos(Dec) = 11.47, so the RA term could reach about 235 arcseconds.
        ' Above that the ecliptic form is used instead.
        If Math.Abs(DecRad0 * 180 / PI) > 85 Then
            'Remember that the ecliptic coordinates are with respect to the mean earth equator. 
            Call CelestialToEclipticTrue(JD, RARad0, DecRad0, LambdaRad0, BetaRad0)
            '21.E 2nd edition of Meeus
            DeltaLambdaRad = Zr * (-Math.Cos(Sf - LambdaRad0) + e * Math.Cos(Perihelion - LambdaRad0)) / Math.Cos(BetaRad0)
            DeltaLambdaRad = DeltaLambdaRad / 3600
            DeltaLambdaRad = DeltaLambdaRad * PI / 180

            DeltaBetaRad = -Zr * Math.Sin(BetaRad0) * (Math.Sin(Sf - LambdaRad0) - e * Math.Sin(Perihelion - LambdaRad0))
            DeltaBetaRad = DeltaBetaRad / 3600
            DeltaBetaRad = DeltaBetaRad * PI / 180
            Call EclipticToCelestialTrue(JD, LambdaRad0 + Sign * DeltaLambdaRad, BetaRad0 + Sign * DeltaBetaRad, RARad1, DecRad1)
            If DecRad1 > PI / 2 Then
                DecRad1 = PI - DecRad1
                RARad1 = RARad1 + PI
                If RARad1 > 2 * PI Then RARad1 -= 2 * PI
            End If
            If -DecRad1 > PI / 2 Then
                DecRad1 = -(PI + DecRad1)
                RARad1 = RARad1 + PI
                If RARad1 > 2 * PI Then RARad1 -= 2 * PI
            End If

        Else
            DeltaRA = (-Math.Cos(RARad0) * Math.Cos(Sf) * Math.Cos(Epsilon) - Math.Sin(RARad0) * Math.Sin(Sf))
            DeltaRA += (e * Math.Cos(RARad0) * Math.Cos(Perihelion) * Math.Cos(Epsilon) + e * Math.Sin(RARad0) * Math.Sin(Perihelion))
            ' Division by cos(Dec) stays bounded because this branch only runs for |Dec| <= 85
            ' degrees.
            DeltaRA = DeltaRA / Math.Cos(DecRad0)
            DeltaRA = Zr * DeltaRA / 3600
            DeltaRA = DeltaRA * PI / 180
            'Meeus 21.B 2nd edition
            '-                                 cos(sf)*cos(Epsilon)            *(Math.Tan(Epsilon)*math.cos(dec)-sin(ra)*sin(dec))
            DeltaDec = (-Math.Cos(Sf) * Math.Cos(Epsilon) * (Math.Tan(Epsilon) * Math.Cos(DecRad0) - Math.Sin(RARad0) * Math.Sin(DecRad0)))
            '                -cos(ra)*sin(dec)*sin(sf)
            DeltaDec += (-Math.Cos(RARad0) * Math.Sin(DecRad0) * Math.Sin(Sf))
            '                 +e              *cos(Perihelion)                                         *cos(Epsilon)*(tan(Epsilon)*math.cos(Dec)-Math.Sin(RARad0)*math.sin*Dec)          +
            DeltaDec += (e * Math.Cos(Perihelion) * Math.Cos(Epsilon) * (Math.Tan(Epsilon) * Math.Cos(DecRad0) - Math.Sin(RARad0) * Math.Sin(DecRad0)))
            '+e          *cos(RARad0)*sin(Dec)*sin(Perihelion)
            DeltaDec += (e * Math.Cos(RARad0) * Math.Sin(DecRad0) * Math.Sin(Perihelion))
            DeltaDec = Zr * DeltaDec / 3600
            DeltaDec = DeltaDec * PI / 180
            RARad1 = RARad0 + Sign * DeltaRA
            DecRad1 = DecRad0 + Sign * DeltaDec
        End If
    End Sub


    Public Shared Sub MeanToApparent(ByVal JD As Double, ByVal RARadMean As Double, ByVal DecRadMean As Double, ByRef RARadApp As Double, ByRef DecRadApp As Double)
        'Converts from the mean reference frame of a planet to the apparent reference frame.
        'Input: JD, Mean RaRad (mean to precession), Mean DecRad
        'Output:  Apparent RaRad (both precession and aberration), Apparent Dec
        '10 Degree F3 3/3/07
        Dim RADRadNut As Double
        Dim DecRadNut As Double
        'First perform nutation:
        Call Nutate(True, JD, RARadMean, DecRadMean, RADRadNut, DecRadNut)
        Call Aberrate(True, JD, RADRadNut, DecRadNut, RARadApp, DecRadApp)
    End Sub


    Public Shared Sub ApparentToMean(ByVal JD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByRef RARadMean As Double, ByRef DecRadMean As Double)
        'Converts from the apparent reference frame to the mean reference frame.
        'Input:  JD, apparent RA and DEC (rad).
        'Output: mean RA and DEC (rad).
        '10 Degree F3 3/3/07
        Dim RARadNut As Double
        Dim DecRadNut As Double
        ' Aberration is removed first because MeanToApparent applies it last.
        Call Aberrate(False, JD, RARadApp, DecRadApp, RARadNut, DecRadNut)
        Call Nutate(False, JD, RARadNut, DecRadNut, RARadMean, DecRadMean)
    End Sub
#End Region
End Class
