''' <summary>
''' Computes the apparent positions of the planets and the Moon from mean orbital elements that
''' change linearly with the number of days since 2000 Jan 0.0. It returns right ascension and
''' declination referred to 2000. PlanetData and MoonData are the public entry points. Each takes a
''' Julian Date and looks up elements through OrbitalElements. Each then solves Kepler's equation
''' with CalcEA, rotates the orbit into ecliptic rectangular coordinates, turns these into
''' equatorial coordinates using EclipticObliquity, and moves the result back to 2000 with Precess.
''' PlanetData also shifts heliocentric positions to the Earth through SunXY and derives elongation,
''' phase, magnitude and apparent diameter, while Rev keeps angles within one turn.
''' </summary>
Public Class SolarSystemLib
    ''' <summary>
    ''' Mean elements for one body on one day: N node longitude, i inclination, w argument of
    ''' perihelion (perigee for the Moon), and M mean anomaly, all in degrees and not reduced to one
    ''' turn. A is the mean distance: the Sun's value of 1 sets the unit for the planets, and the
    ''' Moon's value is in Earth radii. e is the eccentricity.
    ''' </summary>
    Structure OrbitalElementType
        Dim N As Double
        Dim i As Double
        Dim w As Double
        Dim A As Double
        Dim e As Double
        Dim M As Double
    End Structure

    ''' <summary>
    ''' Planet codes are -1 Moon, 0 Sun (its apparent orbit about the Earth), 1 Mercury, 2 Venus, 4
    ''' Mars, and 5 to 8 Jupiter to Neptune. Each element is a constant plus a daily rate times D.
    ''' For example, Mars M at D = 1000 is 18.6021 + 524.0208 = 542.6229 degrees, left unreduced for
    ''' callers to wrap. Any other code, including 3 and 9, matches no branch, so every field of the
    ''' result stays zero.
    ''' </summary>
    Private Shared Function OrbitalElements(ByVal Planet As Integer, ByVal D As Double) As OrbitalElementType
        'Ref Ph. Duffett-Smith Practical Astronomy with your calculator
        With OrbitalElements
            If Planet = 0 Then                'Sun
                .N = 0
                .i = 0
                .w = 282.9404 + 4.70935 * 0.00001 * D
                .A = 1
                .e = 0.016709 - 0.000000001151 * D
                .M = 356.047 + 0.9856002585 * D
            End If
            If Planet = -1 Then                'Moon
                .N = 125.1228 - 0.0529538083 * D
                .i = 5.1454                  'inclination to the ecliptic plane
                .w = 318.0634 + 0.1643573223 * D 'Argument of perigee
                .A = 60.2666                 'a mean distance
                .e = 0.0549                  'eccentricity (0=circle,0-1=ellipse,1=parabola)
                .M = 115.3654 + 13.0649929509 * D
            End If
            If Planet = 1 Then                'Mercury
                .N = 48.3313 + 0.0000324587 * D  'Roman omega - longitude of the ascending node
                .i = 7.0047 + 0.00000005 * D  'inclination to the ecliptic plane
                .w = 29.1241 + 0.0000101444 * D  'Argument of perigee
                .A = 0.387098                  'a mean distance
                .e = 0.205635 + 0.000000000559 * D 'eccentricity (0=circle,0-1=ellipse,1=parabola)
                .M = 168.6562 + 4.0923344368 * D
            End If
            If Planet = 2 Then                'Venus
                .N = 76.6799 + 0.000024659 * D
                .i = 3.3946 + 0.0000000275 * D
                .w = 54.891 + 0.0000138374 * D
                .A = 0.72333
                .e = 0.006773 - 0.000000001302 * D
                .M = 48.0052 + 1.6021302244 * D
            End If
            If Planet = 4 Then                'Mars
                .N = 49.5574 + 0.0000211081 * D
                .i = 1.8497 - 0.0000000178 * D
                .w = 286.5016 + 0.0000292961 * D
                .A = 1.523688
                .e = 0.093405 + 0.000000002516 * D
                .M = 18.6021 + 0.5240207766 * D
            End If
            If Planet = 5 Then                'Jupiter
                .N = 100.4542 + 0.0000276854 * D
                .i = 1.303 - 0.0000001557 * D
                .w = 273.8777 + 0.0000164505 * D
                .A = 5.20256
                .e = 0.048498 + 0.000000004469 * D
                .M = 19.895 + 0.0830853001 * D
            End If
            If Planet = 6 Then                'Saturn
                .N = 113.6634 + 0.000023898 * D
                .i = 2.4886 - 0.0000001081 * D
                .w = 339.3939 + 0.0000297661 * D
                .A = 9.55475
                .e = 0.055546 - 0.000000009499 * D
                .M = 316.967 + 0.0334442282 * D
            End If
            If Planet = 7 Then                'Uranus
                .N = 74.0005 + 0.000013978 * D
                .i = 0.7733 + 0.000000019 * D
                .w = 96.6612 + 0.000030565 * D
                .A = 19.18171 - 0.0000000155 * D
                .e = 0.047318 + 0.00000000745 * D
                .M = 142.5905 + 0.011725806 * D
            End If
            If Planet = 8 Then                'Neptune
                .N = 131.7806 + 0.000030173 * D
                .i = 1.77 - 0.000000255 * D
                .w = 272.8461 - 0.000006027 * D
                .A = 30.05826 + 0.00000003313 * D
                .e = 0.008606 + 0.00000000215 * D
                .M = 260.2471 + 0.005995147 * D
            End If
        End With
    End Function

    ''' <summary>
    ''' Obliquity is in degrees and decreases linearly with D, starting at 23.4393 for D = 0.
    ''' Callers convert it to radians themselves.
    ''' </summary>
    Private Shared Function EclipticObliquity(ByVal D As Double) As Double
        EclipticObliquity = 23.4393 - 0.0000003563 * D
    End Function

    ''' <summary>
    ''' Returns the Sun's geocentric ecliptic x and y in the unit where the Sun's mean distance is
    ''' 1. The Sun is taken to lie in the ecliptic, so there is no z. PlanetData adds these values
    ''' to heliocentric coordinates to move them to the Earth.
    ''' </summary>
    Private Shared Sub SunXY(ByVal D As Double, ByRef xs As Double, ByRef ys As Double)
        Dim L As OrbitalElementType, EOb As Double
        Dim Ea As Double, xv As Double, yv As Double, Rs As Double, vs As Double
        EOb = EclipticObliquity(D)
        EOb = (Math.PI / 180) * EOb
        L = OrbitalElements(0, D)
        ' Eccentric anomaly in degrees from one second-order step, E = M + e sin M (1 + e cos M),
        ' with e scaled by 180/pi so the correction comes out in degrees. Unlike CalcEA, there is
        ' no iteration.
        Ea = L.m + L.e * (180 / Math.PI) * Math.Sin((Math.PI / 180) * L.m) * (1.0 + L.e * Math.Cos((Math.PI / 180) * L.m))
        Ea = (Math.PI / 180) * Ea            'Convert to radians
        ' Position in the orbital plane with the focus at the origin: xv = cos E - e and yv =
        ' sqrt(1 - e^2) sin E, scaled by A = 1. True anomaly and distance follow from these two
        ' values.
        xv = Math.Cos(Ea) - L.e
        yv = Math.Sqrt(1.0 - L.e * L.e) * Math.Sin(Ea)
        vs = Math.Atan2(yv, xv)
        Rs = Math.Sqrt(xv * xv + yv * yv)
        ' Adding the argument of perigee turns the true anomaly into ecliptic longitude. With N =
        ' 0 and i = 0, no further rotation is needed.
        xs = Rs * Math.Cos(vs + (Math.PI / 180) * L.w)
        ys = Rs * Math.Sin(vs + (Math.PI / 180) * L.w)
    End Sub

    ''' <summary>
    ''' Display names indexed by the same codes PlanetData uses, so index 3 is Earth and index 9 is
    ''' Pluto.
    ''' </summary>
    Public Shared Names() As String = {"Sun", "Mercury", "Venus", "Earth", "Mars", "Jupiter",
                                "Saturn", "Uranus", "Neptune", "Pluto"}

    ''' <summary>
    ''' Result of PlanetData. RA, Dec and elongation are in radians, with RA and Dec referred to
    ''' 2000. Phase is the lit fraction from 0 to 1. Distances are in the unit where the Sun's mean
    ''' distance is 1.
    ''' </summary>
    Structure PlanetType
        Dim RARad2000 As Double
        Dim DecRad2000 As Double
        Dim Mag As Double
        Dim Phase As Double
        Dim Elongation As Double
        Dim Diam As Double
        Dim SolarDist As Double
        Dim EarthDist As Double
    End Structure

    ''' <summary>
    ''' Fills P for one planet code at Julian Date JD. Elements are converted to radians, Kepler's
    ''' equation is solved, and the orbit is rotated by node, inclination and perihelion into
    ''' heliocentric ecliptic coordinates. Longitude is then corrected for the mutual perturbations
    ''' of Jupiter, Saturn and Uranus, or replaced by a time series for code 9. The heliocentric
    ''' vector is shifted by the Sun's geocentric vector, rotated to the equator and precessed to
    ''' 2000. Every field of P is overwritten.
    ''' </summary>
    Public Shared Sub PlanetData(ByVal Planet As Integer, ByVal JD As Double, ByRef P As PlanetType)
        'Ref Ph. Duffett-Smith Practical Astronomy with your calculator
        Dim E As OrbitalElementType
        Dim Ea As Double, v As Double, r As Double, RecPar1 As Double, RecPar2 As Double, xh As Double
        Dim yh As Double, zh As Double
        Dim xg As Double, yg As Double, zg As Double, lonecl As Double, latecl As Double
        Dim xs As Double, ys As Double, Rs As Double, xe As Double, ye As Double, ze As Double
        Dim Re As Double
        Dim Ms As Double, Ns As Double, ws As Double
        Dim Ma As Double, Ja As Double, Sa As Double
        Dim D As Double
        Dim Al As Double, De As Double, EOb As Double, tt As Double, De2 As Double, Al2 As Double
        Dim Beta As Double
        ' Example: JD 2451545.0 gives D = 1.5.
        D = JD - 2451543.5    'Number of days from 2000 Jan 0.0
        E = OrbitalElements(Planet, D)
        'Calculate Eccentric anomaly
        Ms = Rev((Math.PI / 180) * E.m)
        Ns = Rev((Math.PI / 180) * E.N)
        ws = Rev((Math.PI / 180) * E.w)
        tt = Rev((Math.PI / 180) * E.i)
        ' CalcEA works in radians, which is why Ms was converted first. RecPar1 and RecPar2 are
        ' the orbit-plane coordinates scaled by the mean distance A.
        Ea = CalcEA(Ms, E.e)
        RecPar1 = E.A * (Math.Cos(Ea) - E.e)
        RecPar2 = E.A * (Math.Sqrt(1.0 - E.e * E.e) * Math.Sin(Ea))
        v = Rev(Math.Atan2(RecPar2, RecPar1))
        r = Math.Sqrt(RecPar1 * RecPar1 + RecPar2 * RecPar2)
        ' Rotates the orbit-plane point by the argument of latitude v + ws, then by the
        ' inclination tt about the node line, then by the node longitude Ns about the ecliptic
        ' pole.
        xh = r * (Math.Cos(Ns) * Math.Cos(v + ws) - Math.Sin(Ns) * Math.Sin(v + ws) * Math.Cos(tt))
        yh = r * (Math.Sin(Ns) * Math.Cos(v + ws) + Math.Cos(Ns) * Math.Sin(v + ws) * Math.Cos(tt))
        zh = r * (Math.Sin(v + ws) * Math.Sin(tt))
        lonecl = Math.Atan2(yh, xh)
        latecl = Math.Atan2(zh, Math.Sqrt(xh * xh + yh * yh))
        'Plus perturbations by Jupiter, Saturn and Uranus
        Ja = OrbitalElements(5, D).m
        Sa = OrbitalElements(6, D).m
        Ma = OrbitalElements(7, D).m
        ' Ja, Sa and Ma are the mean anomalies of Jupiter, Saturn and Uranus in degrees. The
        ' arguments are combined in degrees and converted inside each sine or cosine. Each sum of
        ' coefficients is in degrees and is converted to radians once before being added.
        If Planet = 5 Then                'Jupiter
            lonecl = lonecl + (Math.PI / 180) * (-0.332 * Math.Sin((Math.PI / 180) * (2 * Ja - 5 * Sa - 67.6)) _
            - 0.056 * Math.Sin((Math.PI / 180) * (2 * Ja - 2 * Sa + 21)) _
            + 0.042 * Math.Sin((Math.PI / 180) * (3 * Ja - 5 * Sa + 21)) _
            - 0.036 * Math.Sin((Math.PI / 180) * (Ja - 2 * Sa)) _
            + 0.022 * Math.Cos((Math.PI / 180) * (Ja - Sa)) _
            + 0.023 * Math.Sin((Math.PI / 180) * (2 * Ja - 3 * Sa + 52)) _
            - 0.016 * Math.Sin((Math.PI / 180) * (Ja - 5 * Sa - 69)))
        End If
        If Planet = 6 Then                'Saturn
            lonecl = lonecl + (Math.PI / 180) * (+0.812 * Math.Sin((Math.PI / 180) * (2 * Ja - 5 * Sa - 67.6)) _
            - 0.229 * Math.Cos((Math.PI / 180) * (2 * Ja - 4 * Sa - 2)) _
            + 0.119 * Math.Sin((Math.PI / 180) * (Ja - 2 * Sa - 3)) _
            + 0.046 * Math.Sin((Math.PI / 180) * (2 * Ja - 6 * Sa - 69)) _
            + 0.014 * Math.Sin((Math.PI / 180) * (Ja - 3 * Sa + 32)))
            latecl = latecl + (Math.PI / 180) * (-0.02 * Math.Cos((Math.PI / 180) * (2 * Ja - 4 * Sa - 2)) _
            + 0.018 * Math.Sin((Math.PI / 180) * (2 * Ja - 6 * Sa - 49)))
        End If
        If Planet = 7 Then                'Uranus
            lonecl = lonecl + (Math.PI / 180) * (+0.04 * Math.Sin((Math.PI / 180) * (Sa - 2 * Ma + 6)) _
            + 0.035 * Math.Sin((Math.PI / 180) * (Sa - 3 * Ma + 33)) _
            - 0.015 * Math.Sin((Math.PI / 180) * (Ja - Ma + 20)))
        End If
        ' Perturbations can push longitude past a full turn or below zero, so it is wrapped here
        ' before use.
        lonecl = Rev(lonecl)
        ' Code 9 has no elements, so the Kepler result above is discarded. Longitude, latitude and
        ' distance r instead come from periodic series in the angles Al and De, both linear in D.
        If Planet = 9 Then                'Pluto
            Al = (Math.PI / 180) * (50.03 + 0.033459652 * D)
            De = (Math.PI / 180) * (238.95 + 0.003968789 * D)
            lonecl = (Math.PI / 180) * (238.9508 + 0.00400703 * D - 19.799 * Math.Sin(De) + 19.848 * Math.Cos(De) _
             + 0.897 * Math.Sin(2 * De) - 4.956 * Math.Cos(2 * De) _
             + 0.61 * Math.Sin(3 * De) + 1.211 * Math.Cos(3 * De) _
             - 0.341 * Math.Sin(4 * De) - 0.19 * Math.Cos(4 * De) _
             + 0.128 * Math.Sin(5 * De) - 0.034 * Math.Cos(5 * De) _
             - 0.038 * Math.Sin(6 * De) + 0.031 * Math.Cos(6 * De) _
             + 0.02 * Math.Sin(Al - De) - 0.01 * Math.Cos(Al - De))
            latecl = (Math.PI / 180) * (-3.9082 - 5.453 * Math.Sin(De) - 14.975 * Math.Cos(De) _
            + 3.527 * Math.Sin(2 * De) + 1.673 * Math.Cos(2 * De) _
            - 1.051 * Math.Sin(3 * De) + 0.328 * Math.Cos(3 * De) _
            + 0.179 * Math.Sin(4 * De) - 0.292 * Math.Cos(4 * De) _
            + 0.019 * Math.Sin(5 * De) + 0.1 * Math.Cos(5 * De) _
            - 0.031 * Math.Sin(6 * De) - 0.026 * Math.Cos(6 * De) _
            + 0.011 * Math.Cos(Al - De))
            r = 40.72 + 6.68 * Math.Sin(De) + 6.9 * Math.Cos(De) _
            - 1.18 * Math.Sin(2 * De) - 0.03 * Math.Cos(2 * De) _
            + 0.15 * Math.Sin(3 * De) - 0.14 * Math.Cos(3 * De)
        End If
        ' Rebuilds rectangular coordinates so that the perturbed or series longitude and latitude
        ' take effect in the vector added to the Sun's.
        xh = r * Math.Cos(lonecl) * Math.Cos(latecl)
        yh = r * Math.Sin(lonecl) * Math.Cos(latecl)
        zh = r * Math.Sin(latecl)
        xs = 0
        ys = 0
        ' Heliocentric plus Sun-from-Earth gives Earth-to-planet. Rs is the Earth-Sun distance and
        ' Re the Earth-planet distance; both feed elongation, phase, magnitude and diameter. The
        ' Sun has no z, so ze is simply zh.
        SunXY(D, xs, ys)
        Rs = Math.Sqrt(xs ^ 2 + ys ^ 2)
        xe = xh + xs
        ye = yh + ys
        ze = zh
        Re = Math.Sqrt(xe ^ 2 + ye ^ 2 + ze ^ 2)
        EOb = EclipticObliquity(D)
        EOb = (Math.PI / 180) * EOb
        xg = xe
        ' A rotation by the obliquity about the x axis turns ecliptic into equatorial coordinates,
        ' leaving x unchanged.
        yg = ye * Math.Cos(EOb) - ze * Math.Sin(EOb)
        zg = ye * Math.Sin(EOb) + ze * Math.Cos(EOb)
        Al2 = Rev(Math.Atan2(yg, xg))
        De2 = Math.Atan2(zg, Math.Sqrt(xg * xg + yg * yg))
        ' Passing -D moves the position from the date back to 2000. The same variables serve as
        ' input and output, which works because Precess takes RA and Dec by value.
        Precess(-D, Al2, De2, Al2, De2)
        'Now calculate other parameters
        P.RARad2000 = Al2
        P.DecRad2000 = De2
        ' Law of cosines in the Sun-Earth-planet triangle, giving the angle at the Earth between
        ' the Sun and the planet.
        P.Elongation = Math.Acos((Rs * Rs + Re * Re - r * r) / (2.0 * Re * Rs))
        ' Beta is the cosine of the angle at the planet, and (1 + Beta) / 2 is the lit fraction.
        ' Example: Rs = 1, Re = 4.2 and r = 5.2 give Beta = (27.04 + 17.64 - 1) / 43.68 = 1, so
        ' Phase = 1.
        Beta = (r * r + Re * Re - Rs * Rs) / (2.0 * r * Re)
        P.Phase = (1.0 + Beta) / 2
        P.Mag = Magnitude(Planet, r, Re, P.Phase)
        P.EarthDist = Re
        P.SolarDist = r
        P.Diam = Diameter(Planet, Re)
    End Sub

    ''' <summary>
    ''' Magnitude is a per-planet constant plus 5 log10 of solar distance times Earth distance, plus
    ''' a phase term that brightens a fuller disk. Mercury and Venus add a constant to Phase inside
    ''' the logarithm, and Pluto has no phase term. Codes with no case return 0. Example: Jupiter
    ''' with rs = 5.2, Rg = 4.2 and Phase = 1 gives -9.25 + 5 log10(21.84), about -2.55.
    ''' </summary>
    Private Shared Function Magnitude(ByVal Planet As Integer, ByVal rs As Double, ByVal Rg As Double, ByVal Phase As Double) As Double
        Dim mag As Double
        'Ref Ph. Duffett-Smith Practical Astronomy with your calculator
        Select Case Planet
            Case 1  'Mercury
                mag = -0.1 + 5.0 * Math.Log10(rs * Rg) - 7.5 * Math.Log10(Phase + 0.07)
            Case 2  'Venus
                mag = -3.8 + 5.0 * Math.Log10(rs * Rg) - 5.0 * Math.Log10(Phase + 0.17)
            Case 4  'Mars
                mag = -1.4 + 5.0 * Math.Log10(rs * Rg) - 7.5 * Math.Log10(Phase)
            Case 5  'Jupiter
                mag = -9.25 + 5.0 * Math.Log10(rs * Rg) - 7.5 * Math.Log10(Phase)
            Case 6  'Saturn
                mag = -9.0 + 5.0 * Math.Log10(rs * Rg) - 7.5 * Math.Log10(Phase)
            Case 7  'Uranus
                mag = -7.15 + 5.0 * Math.Log10(rs * Rg) - 7.5 * Math.Log10(Phase)
            Case 8  'Neptune
                mag = -6.9 + 5.0 * Math.Log10(rs * Rg) - 7.5 * Math.Log10(Phase)
            Case 9  'Pluto
                mag = -1.0 + 5.0 * Math.Log10(rs * Rg)
        End Select
        Magnitude = mag
    End Function

    ''' <summary>
    ''' Apparent diameter is a per-planet constant divided by the Earth distance Rg. For example,
    ''' Jupiter at Rg = 4.2 gives 196.94 / 4.2, about 46.9. Codes without a case return 0.
    ''' </summary>
    Private Shared Function Diameter(ByVal Planet As Integer, ByVal Rg As Double) As Double
        Dim OpSize As Double
        'Ref Ph. Duffett-Smith Practical Astronomy with your calculator
        Select Case Planet
            Case 1 'Mercury
                OpSize = 6.74 / Rg
            Case 2 'Venus
                OpSize = 16.92 / Rg
            Case 4 'Mars
                OpSize = 9.36 / Rg
            Case 5 'Jupiter
                OpSize = 196.94 / Rg
            Case 6 'Saturn
                OpSize = 165.6 / Rg
            Case 7 'Uranus
                OpSize = 65.8 / Rg
            Case 8 'Neptune
                OpSize = 62.2 / Rg
            Case 9 'Pluto
                OpSize = 3.14 / Rg
        End Select
        Diameter = OpSize
    End Function

    ''' <summary>
    ''' Result of MoonData, with RA and Dec in radians referred to 2000.
    ''' </summary>
    Structure MoonType
        Dim RARad2000 As Double
        Dim DecRad2000 As Double
        Dim Mag As Double
        Dim Phase As Double
        Dim Elongation As Double
        Dim Diam As Double
        Dim EarthDist As Double
    End Structure

    ''' <summary>
    ''' Computes the Moon's geocentric position directly from its own elements, so unlike PlanetData
    ''' no Sun vector is added. The unperturbed orbit is corrected by sums of periodic terms in
    ''' longitude, latitude and distance, whose arguments are built from the Moon's and Sun's mean
    ''' angles in radians. The result is then converted to equatorial coordinates and precessed to
    ''' 2000.
    ''' </summary>
    Public Shared Sub MoonData(ByVal JD As Double, ByRef Moon As MoonType)
        Dim L As OrbitalElementType
        Dim Lm As Double, D As Double, F As Double, De As Double
        Dim lonecl As Double, latecl As Double, r As Double, v As Double, Lsun As Double, Rabb As Double
        Dim SunAnomaly As Double, SunPerigee As Double
        Dim EOb As Double, x As Double, y As Double, z As Double, el As Double, be As Double, Ea As Double, RecPar1 As Double
        Dim RecPar2 As Double, Xg As Double, Yg As Double, Zg As Double, Al As Double, Ms As Double
        Dim De2 As Double, Al2 As Double, Ns As Double
        Dim T As Double

        'Ref Ph. Duffett-Smith Practical Astronomy with your calculator
        T = (JD - 2451543.5)    'Number of days from 2000 Jan 0.0.

        ' Code -1 selects the Moon's elements. Below, Ms holds the argument of perigee and De the
        ' inclination.
        L = OrbitalElements(-1, T)  'Get Moon's elements

        'Mean anomaly
        Lm = Rev(L.M * (Math.PI / 180))

        'longitude of the ascending node
        Ns = Rev(L.N * (Math.PI / 180))

        'Argument of perigee
        Ms = Rev(L.w * (Math.PI / 180))

        'inclination to the ecliptic plane
        De = Rev(L.i * (Math.PI / 180))

        'Get sun's argument of perigee and mean anomaly
        SunPerigee = Rev(OrbitalElements(0, T).w * (Math.PI / 180))
        ' The Sun's mean anomaly plus its argument of perigee gives its mean longitude. This is
        ' subtracted from the Moon's mean longitude to get the mean elongation D.
        SunAnomaly = Rev(OrbitalElements(0, T).M * (Math.PI / 180))

        'Sun's mean longitude
        Lsun = SunAnomaly + SunPerigee

        'Mean elongation of the Moon
        D = Lm + Ms + Ns - Lsun

        'mean argument of the latitude
        F = Lm + Ms + Ns - Ns

        'Perturbations in longitude:
        el = -1.274 * Math.Sin(Lm - 2 * D)            '(Evection)
        el = el + 0.658 * Math.Sin(2 * D)             '(Variation)
        el = el - 0.186 * Math.Sin(SunAnomaly)        '(Yearly equation)
        el = el - 0.059 * Math.Sin(2 * Lm - 2 * D)
        el = el - 0.057 * Math.Sin(Lm - 2 * D + SunAnomaly)
        el = el + 0.053 * Math.Sin(Lm + 2 * D)
        el = el + 0.046 * Math.Sin(2 * D - SunAnomaly)
        el = el + 0.041 * Math.Sin(Lm - SunAnomaly)
        el = el - 0.035 * Math.Sin(D)                'Parallactic equation
        el = el - 0.031 * Math.Sin(Lm + SunAnomaly)
        el = el - 0.015 * Math.Sin(2 * F - 2 * D)
        el = el + 0.011 * Math.Sin(Lm - 4 * D)

        el = el - 0.0125 * Math.Sin(2 * F + Lm)
        el = el - 0.011 * Math.Sin(2 * F - Lm)
        el = el + 0.01 * Math.Sin(3 * Lm)
        el = el + 0.00855 * Math.Sin(4 * D - 2 * Lm)
        el = el - 0.008 * Math.Sin(SunAnomaly - Lm + 2 * D)
        el = el - 0.0068 * Math.Sin(2 * D + SunAnomaly)
        ' The terms above carry coefficients in degrees and arguments in radians, so this single
        ' conversion turns their sum into a correction in radians.
        el = el * (Math.PI / 180)

        '... and in latitude:
        be = -0.173 * Math.Sin(F - 2 * D)
        be = be - 0.055 * Math.Sin(Lm - F - 2 * D)
        be = be - 0.046 * Math.Sin(Lm + F - 2 * D)
        be = be + 0.033 * Math.Sin(F + 2 * D)
        be = be + 0.017 * Math.Sin(2 * Lm + F)
        be = be + 0.0093 * Math.Sin(2 * D + Lm - F)
        be = be + 0.0088 * Math.Sin(2 * Lm - F)
        be = be + 0.008 * Math.Sin(2 * D - SunAnomaly - F)
        ' Latitude terms are likewise summed in degrees and converted once.
        be = be * (Math.PI / 180)

        '... and distance.
        r = -0.58 * Math.Cos(Lm - 2 * D) - 0.46 * Math.Cos(2 * D)
        ' Same Kepler solution and orbit rotation as in PlanetData. Distances come out in Earth
        ' radii because the Moon's A is 60.2666.
        Ea = CalcEA(Lm, L.e)
        RecPar1 = L.A * (Math.Cos(Ea) - L.e)
        RecPar2 = L.A * (Math.Sqrt(1.0 - L.e * L.e) * Math.Sin(Ea))
        v = Rev(Math.Atan2(RecPar2, RecPar1))
        Rabb = Math.Sqrt(RecPar1 * RecPar1 + RecPar2 * RecPar2)
        Xg = Rabb * (Math.Cos(Ns) * Math.Cos(v + Ms) - Math.Sin(Ns) * Math.Sin(v + Ms) * Math.Cos(De))
        Yg = Rabb * (Math.Sin(Ns) * Math.Cos(v + Ms) + Math.Cos(Ns) * Math.Sin(v + Ms) * Math.Cos(De))
        Zg = Rabb * (Math.Sin(v + Ms) * Math.Sin(De))
        ' The periodic corrections are added to the angles of the unperturbed orbit, not to the
        ' rectangular vector.
        lonecl = Math.Atan2(Yg, Xg) + el
        latecl = Math.Atan2(Zg, Math.Sqrt(Xg * Xg + Yg * Yg)) + be
        'longitude in radians
        'latitude in radians
        r = Rabb + r       'distance in Earth radii

        'Coordinates transformation.
        'Converting ecliptic polar to equatorial coordinates:
        If lonecl < 0 Then lonecl = lonecl + Math.PI * 2

        ' Rebuilds rectangular ecliptic coordinates from the corrected longitude, latitude and
        ' distance.
        x = r * Math.Cos(lonecl) * Math.Cos(latecl)
        y = r * Math.Sin(lonecl) * Math.Cos(latecl)
        z = r * Math.Sin(latecl)
        EOb = EclipticObliquity(T)
        ' now we have the geocentric coordinates of the Moon
        EOb = (Math.PI / 180) * EOb
        Xg = x
        Yg = y * Math.Cos(EOb) - z * Math.Sin(EOb)
        Zg = y * Math.Sin(EOb) + z * Math.Cos(EOb)
        Al = Rev(Math.Atan2(Yg, Xg))
        De = Math.Atan2(Zg, Math.Sqrt(Xg * Xg + Yg * Yg))
        ' Separate output variables receive the position precessed by -T days, back to 2000.
        Precess(-T, Al, De, Al2, De2)
        Moon.RARad2000 = Al2
        Moon.DecRad2000 = De2
    End Sub

    ''' <summary>
    ''' Newton's method on Kepler's equation E - e sin E = M, with M and E in radians, starting from
    ''' the second-order estimate. It stops once a step changes E by no more than 1e-7. Example: M =
    ''' 1 and e = 0.1 start at about 1.0887 and settle at about 1.0886.
    ''' </summary>
    Private Shared Function CalcEA(ByVal M As Double, ByVal e As Double) As Double
        Dim E0 As Double, E1 As Double, Diff As Double
        E0 = M + e * Math.Sin(M) * (1.0 + e * Math.Cos(M))

        'iterate until converge
        Diff = 1.0E+30
        While Diff > 0.0000001
            E1 = E0 - (E0 - e * Math.Sin(E0) - M) / (1 - e * Math.Cos(E0))
            Diff = Math.Abs(E1 - E0)
            E0 = E1
        End While
        CalcEA = E0
    End Function

    ''' <summary>
    ''' Reduces an angle in radians to the range 0 to 2 pi. CInt rounds to the nearest whole turn
    ''' instead of truncating, so the remainder can be negative and is then lifted by one turn.
    ''' Example: A = 5 gives B = 1 and 5 - 6.2832 = -1.2832, which becomes 5.0; A = 7 gives B = 1
    ''' and 0.7168.
    ''' </summary>
    Private Shared Function Rev(ByVal A As Double) As Double
        Dim B As Long
        B = CInt(A / (2 * Math.PI))
        Rev = A - B * 2 * Math.PI
        If Rev < 0 Then Rev = Rev + 2 * Math.PI
    End Function

    ''' <summary>
    ''' Linear precession over T = dT1 / 365.25 years. Dec moves by 20.038 arcseconds per year times
    ''' cos RA. RA moves by 3.0742 seconds of time per year plus 20.038 arcseconds times sin RA tan
    ''' Dec. Dividing by 3600 after scaling by pi/12 per hour or pi/180 per degree gives radians.
    ''' Example: T = 1, RA = 0 and Dec = 0 add about 9.71e-5 rad to Dec and 2.24e-4 rad to RA.
    ''' </summary>
    Private Shared Sub Precess(ByVal dT1 As Double, ByVal RA As Double, ByVal Dec As Double, ByRef RA1 As Double, ByRef Dec1 As Double)
        Dim T As Double     'In years, from 2000
        Dim RecPar1 As Double, RecPar2 As Double
        T = (dT1 / 365.25)

        RecPar1 = 20.038 * Math.Cos(RA) * T * (Math.PI / 180) / 3600.0
        RecPar2 = (3.0742 * T * (Math.PI / 12) + 20.038 * T * Math.Sin(RA) * Math.Tan(Dec) * (Math.PI / 180)) / 3600.0
        Dec1 = Dec + RecPar1
        RA1 = RA + RecPar2
    End Sub
End Class
