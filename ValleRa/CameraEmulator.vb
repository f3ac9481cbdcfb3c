''' <summary>
''' Builds synthetic science and guider frames from UCAC4 stars. Each frame gets Gaussian stars,
''' then per-pixel noise, then clipping at Saturation, in that order.
''' </summary>
Public Class CameraEmulator

    Public Xpixels As Int32 = 4096 'Pixels along X direction
    Public Ypixels As Int32 = 4096 'Pixels along Y direction
    Public PixSize As Double = 9.0 'Physical pixel size (microns)
    Public FocalLength As Double = 2840.0 'Focal length of system (mm)
    Public ApDiam As Double = 430.0 'Diameter of telescope aperature (mm)
    Public ThroughPut As Double = 35.0 'Throughput (percent) of the system
    ''' <summary>
    ''' Applied in ADU after noise is added, so noise can never lift a pixel above this value.
    ''' </summary>
    Public Saturation As Double = 65000.0 'saturation level for pixles (ADUs)
    Public Gain As Double = 1.6 '(e-/ADU)
    Public QE As Double = 40.0 'Quantum Efficiancy (percent)
    ''' <summary>
    ''' Multiplies the zero-magnitude flux only in guider images, so 0.25 means the guider receives
    ''' a quarter of the light of the main camera.
    ''' </summary>
    Public GuiderLossFactor As Double = 0.25 'Light loss due to guider optics
    Public ReadNoise As Double = 15.0 '(e-)
    ''' <summary>
    ''' Only the noise of the sky enters an image through Sigma; no mean sky level is added to the
    ''' pixels.
    ''' </summary>
    Public SkyBackGround As Double = 20.0 'Sky brightness (mag per square arcsec)
    ''' <summary>
    ''' Read as arcseconds: each image divides it by twice its pixel scale. For example, 3.0 / (2 *
    ''' 0.6537) gives a star sigma of 2.29 main-camera pixels.
    ''' </summary>
    Public RMS As Double = 3.0 'RMS jitter
    Public IsMirrored As Boolean = False 'Is image laterally inverted?

    Public GuiderXpixels As Int32 = 680 'Guider pixels along X direction
    Public GuiderYPixels As Int32 = 480 'Guider pixels along Y direction
    Public GuiderPixSize As Double = 7.4 'Physical guider pixel size (microns)
    ''' <summary>
    ''' In MakeGuiderImage the guider offset is Rho*(cos Alpha, sin Alpha) mm, so the default PI/2
    ''' puts the whole offset on the second focal-plane axis.
    ''' </summary>
    Public GuiderAlpha As Double = PI / 2.0 'Angle (rad) of x axis with respect to R (right)
    Public GuiderBeta As Double = 0.0 'Angle (rad) of y axis with respect to N (north)
    Public GuiderRho As Double = 25.0 'Distance (mm) from center of guider camera to main camera CCD center
    Public GuiderReadNoise As Double = 25 '(e-)
    Public GuiderIsMirrored As Boolean = False 'Is image laterally inverted?

    ''' <summary>
    ''' Changes take effect on the next guider image; an image already made keeps its size.
    ''' </summary>
    Public Sub SetGuiderResolution(ByVal XPix As Int32, ByVal YPix As Int32)
        'Sets the dimensions of the guider camera in pixels

        GuiderXpixels = XPix
        GuiderYPixels = YPix

    End Sub

    ''' <summary>
    ''' Takes Rho in mm, angles in radians and PixSize in microns. All values are stored for the
    ''' next guider image without range checks.
    ''' </summary>
    Public Sub SetGuiderGeometry(ByVal Rho As Double, ByVal Alpha As Double, ByVal Beta As Double, _
                                 ByVal PixSize As Double, ByVal IsMirrored As Boolean)
        'Sets the geometry of the guider camera:
        '   Rho is the distance (mm) between the center of the main camera CCD and
        '   the center of the guider as viewed in the main camera.
        '   Alpha is the angle of the (-)*X axis with respect to the main camera
        '   N, East axis. This is the angle at which the guider CCD X axis is
        '   pointing.
        '   Beta is the angle of the guider y axis with respect to the main camera
        '   N axis.
        '   PixSize is the size of the guider pixels in microns
        '   IsMirored indicates whether or not the guider camera produces a mirror
        '   image of the sky (it is meaningful for simulation).

        GuiderRho = Rho 'mm
        GuiderAlpha = Alpha 'rads
        GuiderBeta = Beta 'rads
        GuiderPixSize = PixSize 'microns
        GuiderIsMirrored = IsMirrored

    End Sub

    ''' <summary>
    ''' Works in main-camera pixel units about the boresight and folds ThetaRad into the offset and
    ''' axis angles. Mirroring flips X here, while MakeGuiderImage flips Y.
    ''' </summary>
    Public Sub MakeGuiderImageOld(ByRef Im As ImageType, ByVal RARad2000 As Double, _
                                ByVal DecRad2000 As Double, ByVal ThetaRad As Double, _
                                ByVal Exposure As Double)

        'Return an image simulating a guider image. Old version

        Dim TargetArea As Double = 4.0 * 10 ^ 6 'square microns = 2 x 2 mm square catalog area
        Dim A As Double 'Total number of e- from star of magnitude zero per sec
        Dim AptArea As Double 'Aperature area (cm^2)
        Dim Tthru As Double 'Throughput (fraction)
        Dim QEff As Double 'Quantum efficiency (same as fraction)
        Dim ArcSecPerPix As Double 'Pixel scale in arcsec per pixel
        Dim Sigma As Double 'Standard deviation of the image noise
        Dim RMS As Double 'Standard deviation (pixels) of stellar image
        Dim PixPerRad As Double 'Pixels per radian (image plane)
        Dim Xp As Double 'X dimension of image plane
        Dim Yp As Double 'Y dimension of image plane
        Dim RadMax As Double 'Radius of image plane (plus a bit)
        Dim MagMin As Double 'Stars fainter than this ignored
        Dim N As Int32 'Number of stars drawn
        Dim RA2000 As Double 'Star J2000 RA (Radians)
        Dim Dec2000 As Double 'Star J2000 DEc
        Dim RefMJD As Double 'Catalog reference epoch
        Dim RadImage As Double 'Half diagonal of image plane (radians)
        Dim RhoRad As Double 'Guider offset from main camera center (radians)
        Dim RhoPix As Double 'Guider offset from main camera center (pixels)
        Dim Mag As Double 'star Vmag
        Dim Posn As Vect2 'X-Y coordinates relative to screen
        Dim I As Double 'Aerial intensity (e- per sec per square microns)
        Dim InFOV As Boolean 'True if star is in the image, false otherwise
        Dim Star As Int32
        Dim Proj As Projection = New Projection(False) 'used to convert from RA/DEC to XY and back
        Dim GXpix, GYpix As Double
        Dim InGuiderFOV As Boolean

        ' A FITS BITPIX of -32 marks 32-bit floating-point pixels; BScale 1 and BZero 0 store
        ' values unscaled.
        Im.BitsPerPix = -32
        Im.NAxis = 2
        Im.N1 = GuiderXpixels
        Im.N2 = GuiderYPixels
        Im.Simple = True
        Im.XPixSize = GuiderPixSize
        Im.YPixSize = GuiderPixSize
        Im.XBinning = 1
        Im.YBinning = 1
        Im.AptDiam = ApDiam
        Im.BScale = 1.0
        Im.BZero = 0.0
        Im.FocalLength = FocalLength
        Im.EGain = Gain
        Im.Exposure = Exposure
        Im.RARad = RARad2000
        Im.DecRad = DecRad2000
        Im.HaveHistogram = False
        ' The array runs from 0 to N1 and from 0 to N2, one longer than the image on each axis.
        ' Drawing, noise and saturation only touch 0..N1-1 and 0..N2-1.
        ReDim Im.Data(0 To Im.N1, 0 To Im.N2)

        RefMJD = 2018.0 'Gaia DR2

        AptArea = PI * (ApDiam / 20.0) ^ 2 'area in cm^2
        Tthru = ThroughPut / 100.0 'fractional optical throughput
        QEff = QE / 100.0 'optical quantum efficiency
        ' Zero-magnitude electrons per catalog area for this exposure. With the defaults the area
        ' is 1452.2 cm^2, so 1452.2 * 4e6 * 0.35 * 0.40 is about 8.13e8 per second, and the guider
        ' factor of 0.25 gives about 2.03e8.
        A = Exposure * AptArea * TargetArea * Tthru * QEff * GuiderLossFactor 'total number of e-

        ' 7.4 um / 2840 mm is 2.6056e-6 rad per pixel, which is 0.5374 arcsec per pixel.
        ArcSecPerPix = (GuiderPixSize / 1000.0) / FocalLength 'radians per pixel
        ArcSecPerPix = ArcSecPerPix * 206264.80624709636 'convert to arcsec

        ' The sky electrons in one pixel (scale^2 * 10^(-0.4*sky) * A) stand in for their own
        ' variance and are added in quadrature with read noise. The outer Sqrt of an inner Sqrt
        ' squared equals Sqrt(sky + RN^2).
        Sigma = Math.Sqrt(Math.Sqrt(ArcSecPerPix ^ 2 * 10 ^ (-0.4 * SkyBackGround) * A) ^ 2 + GuiderReadNoise ^ 2) / Gain

        RMS = Me.RMS / (2.0 * ArcSecPerPix) '(pix)
        PixPerRad = 206264.80624709636 / ArcSecPerPix
        Xp = (Im.N1 / PixPerRad) 'radians
        Yp = (Im.N2 / PixPerRad) 'radians
        RadImage = Math.Sqrt(Xp ^ 2 + Yp ^ 2) / 2.0 'radians
        RhoRad = GuiderRho / FocalLength 'radians
        RhoPix = RhoRad * PixPerRad 'pixels
        ' The search radius must reach past the guider offset plus the guider's half diagonal, or
        ' stars at the far guider edge would be missing. For example, 25 mm / 2840 mm is 0.0088
        ' rad before the margin.
        RadMax = 1.1 * (RhoRad + RadImage) 'radians
        ' Screen units are main-camera pixels centred on the boresight with no rotation. ThetaRad
        ' is applied by hand in the shift and rotation below.
        Proj.SetScreen(0.0, 0.0, PixPerRad)
        Proj.SetProjectionJ2000(RARad2000, DecRad2000, 0.0)
        ' Holds 250001 catalog entries, allocated on every call; the loader is told 250000 is the
        ' limit.
        Dim UCBig(0 To 250000) As UC4Type 'used for large UCAC4 catalogs
        Dim Found As Int32

        '*************
        'Figure out quadrent for this section of UCAC4 and plot it
        'Load entire UCAC4 folder
        '*************

        MagMin = 20000.0
        MakeUC4Catalog(RARad2000, DecRad2000, RadMax, MagMin, UCBig, Found, 250000) 'Load huge UCAC4 catalog
        For Star = 0 To Found - 1

            'Project this star onto our image plane **********

            UC4ToRad(UCBig(Star), RefMJD, RA2000, Dec2000, 2000.0) 'get star coordinates
            ' Catalog magnitudes are stored in thousandths, so 12345 becomes 12.345.
            Mag = UCBig(Star).Mag / 1000.0 'star V magnitude

            Posn = Proj.J2000ToScreen(RA2000, Dec2000, InFOV) 'convert to screen coords

            'Shift the origin to the guider center
            Posn.X = Posn.X - RhoPix * Math.Cos(-GuiderAlpha - ThetaRad)
            Posn.Y = Posn.Y - RhoPix * Math.Sin(-GuiderAlpha - ThetaRad)

            'Rotate to the guider axes
            GXpix = (Posn.X * Math.Cos(-GuiderBeta - ThetaRad) + Posn.Y * Math.Sin(-GuiderBeta - ThetaRad))
            GYpix = (-Posn.X * Math.Sin(-GuiderBeta - ThetaRad) + Posn.Y * Math.Cos(-GuiderBeta - ThetaRad))
            If GuiderIsMirrored Then
                GXpix = -GXpix
            End If


            ' Bounds are centred on zero here; half the guider size is added only when drawing.
            InGuiderFOV = (GXpix > -GuiderXpixels / 2.0) And (GYpix > -GuiderYPixels / 2.0) And _
                          GXpix < GuiderXpixels / 2.0 And GYpix < GuiderYPixels / 2.0

            '**************

            If InFOV And InGuiderFOV Then

                ' Dividing by Gain (e-/ADU) gives ADU. A magnitude 10 star in a 1 s main image
                ' gets 8.13e8 * 1e-4 / 1.6, about 5.08e4, spread over the Gaussian.
                I = A * 10 ^ (-0.4 * Mag) / Gain 'aerial intensity (e- / sec / sq micron)

                'Draw the stars on the image ***********

                DrawStar(Im, I, GXpix + GuiderXpixels / 2.0, _
                         GYpix + GuiderYPixels / 2.0, RMS)
                N += 1

            End If

        Next 'Star

        '**************

        'Gaussian noise with correlation units ADU
        AddGaussianNoise(Im, Sigma)

        'Saturate the image to 16 bits
        Saturate(Im, Saturation)

    End Sub

    Public Sub MakeGuiderImage(ByRef Im As ImageType, ByVal RARad2000 As Double, _
                               ByVal DecRad2000 As Double, ByVal ThetaRad As Double, _
                               ByVal Exposure As Double)

        'Return an image simulating a guider image

        Dim TargetArea As Double = 4.0 * 10 ^ 6 'square microns = 2 x 2 mm square catalog area
        Dim A As Double 'Total number of e- from star of magnitude zero per sec
        Dim AptArea As Double 'Aperature area (cm^2)
        Dim Tthru As Double 'Throughput (fraction)
        Dim QEff As Double 'Quantum efficiency (same as fraction)
        Dim ArcSecPerPix As Double 'Pixel scale in arcsec per pixel
        Dim Sigma As Double 'Standard deviation of the image noise
        Dim RMS As Double 'Standard deviation (pixels) of stellar image
        Dim PixPerRad As Double 'Pixels per radian (image plane)
        Dim Xp As Double 'X dimension of image plane
        Dim Yp As Double 'Y dimension of image plane
        Dim RadMax As Double 'Radius of image plan (plus a bit)
        Dim MagMin As Double 'Stars fainter than this ignored
        Dim N As Int32 'Number of stars drawn
        Dim RA2000 As Double 'Star J2000 RA (Radians)
        Dim Dec2000 As Double 'Star J2000 DEc
        Dim RefMJD As Double 'Catalog reference epoch
        Dim Xc As Double 'X component of offset (mm)
        Dim Yc As Double 'Y component of offset (mm)
        Dim Mag As Double 'star Vmag
        Dim Posn As Vect2 'X-Y coordinates relative to main Dewar screen (radians)
        Dim I As Double 'Aerial intensity (e- per sec per square microns)
        Dim InFOV As Boolean 'True if star is in the image, false otherwise
        Dim Star As Int32
        Dim Proj As Projection = New Projection(False) 'used to convert from RA/DEC to XY and back
        Dim GXpix, GYpix As Double
        Dim InGuiderFOV As Boolean
        Dim GuiderAxisN, GuiderAxisE As Double

        Im.BitsPerPix = -32
        Im.NAxis = 2
        Im.N1 = GuiderXpixels
        Im.N2 = GuiderYPixels
        Im.Simple = True
        Im.XPixSize = GuiderPixSize
        Im.YPixSize = GuiderPixSize
        Im.XBinning = 1
        Im.YBinning = 1
        Im.AptDiam = ApDiam
        Im.BScale = 1.0
        Im.BZero = 0.0
        Im.FocalLength = FocalLength
        Im.EGain = Gain
        Im.Exposure = Exposure
        Im.RARad = RARad2000
        Im.DecRad = DecRad2000
        Im.HaveHistogram = False
        ReDim Im.Data(0 To Im.N1, 0 To Im.N2)

        RefMJD = 2018.0 'Gaia DR2
        AptArea = PI * (ApDiam / 20.0) ^ 2 'area in cm^2
        Tthru = ThroughPut / 100.0 'fractional optical throughput
        QEff = QE / 100.0 'optical quantum efficiency
        A = Exposure * AptArea * TargetArea * Tthru * QEff * GuiderLossFactor 'total number of e-

        ArcSecPerPix = (GuiderPixSize / 1000.0) / FocalLength 'radians per pixel
        ArcSecPerPix = ArcSecPerPix * 206264.80624709636 'convert to arcsec

        Sigma = Math.Sqrt(Math.Sqrt(ArcSecPerPix ^ 2 * 10 ^ (-0.4 * SkyBackGround) * A) ^ 2 + GuiderReadNoise ^ 2) / Gain

        RMS = Me.RMS / (2.0 * ArcSecPerPix) 'pixels
        PixPerRad = 206264.80624709636 / ArcSecPerPix
        Xp = (Im.N1 / PixPerRad) 'radians
        Yp = (Im.N2 / PixPerRad) 'radians
        RadMax = 1.1 * (GuiderRho / FocalLength + Math.Sqrt(Xp ^ 2 + Yp ^ 2) / 2) 'radians

        ' Screen units are tangent-plane radians; multiplying by FocalLength below turns them into
        ' focal-plane mm.
        Proj.SetScreen(0.0, 0.0, 1.0)
        Proj.SetProjectionJ2000(RARad2000, DecRad2000, 0.0)

        Dim UCBig(0 To 250000) As UC4Type 'used for large UCAC4 catalogs
        Dim Found As Int32

        MagMin = 20000.0
        MakeUC4Catalog(RARad2000, DecRad2000, RadMax, MagMin, UCBig, Found, 250000) 'Load huge UCAC4 catalog
        For Star = 0 To Found - 1

            'Project this star onto our image plane **********

            UC4ToRad(UCBig(Star), RefMJD, RA2000, Dec2000, 2000.0) 'get star coordinates
            Mag = UCBig(Star).Mag / 1000.0 'star V magnitude

            Posn = Proj.J2000ToScreen(RA2000, Dec2000, InFOV) 'convert to screen coords

            ' Rotates by the field angle, then scales. For example, 1 arcmin is 2.909e-4 rad, and
            ' 2.909e-4 * 2840 is about 0.826 mm.
            Xc = FocalLength * (Posn.X * Math.Cos(ThetaRad) - Posn.Y * Math.Sin(ThetaRad))
            Yc = FocalLength * (Posn.X * Math.Sin(ThetaRad) + Posn.Y * Math.Cos(ThetaRad))

            'Locate the guider camera on the circle

            GuiderAxisN = Xc - GuiderRho * Math.Cos(GuiderAlpha)
            GuiderAxisE = Yc - GuiderRho * Math.Sin(GuiderAlpha)

            'Rotate the guider camera to match any guider rotation

            GXpix = (GuiderAxisN * Math.Cos(GuiderBeta) + GuiderAxisE * Math.Sin(GuiderBeta))
            GYpix = (-GuiderAxisN * Math.Sin(GuiderBeta) + GuiderAxisE * Math.Cos(GuiderBeta))

            'See if guider camera is mirrored

            If GuiderIsMirrored Then
                GYpix = -GYpix
            End If

            'Convert X and Y from mm to pixels

            GXpix = GXpix * 1000.0 / GuiderPixSize + GuiderXpixels / 2.0
            GYpix = GYpix * 1000.0 / GuiderPixSize + GuiderYPixels / 2.0

            'See if the star is in the camera FOV

            InGuiderFOV = (GXpix > 0.0) And (GYpix > 0.0) And _
                          GXpix < GuiderXpixels And GYpix < GuiderYPixels

            '**************

            'Draw the guider star on the guider image

            If InFOV And InGuiderFOV Then

                I = A * 10 ^ (-0.4 * Mag) / Gain 'aerial intensity (e- / sec / sq micron)

                'Draw the stars on the image ***********

                DrawStar(Im, I, GXpix, GYpix, RMS)
                N += 1

            End If

        Next 'Star

        'Gaussian noise with correlation units ADU
        AddGaussianNoise(Im, Sigma)

        'Saturate the image to 16 bits
        Saturate(Im, Saturation)

    End Sub

    Public Sub MakeMainImageOld(ByRef Im As ImageType, ByVal RARad2000 As Double, _
                                ByVal DecRad2000 As Double, ByVal ThetaRad As Double, _
                                ByVal Exposure As Double, _
                                Optional ByVal Binning As Int32 = 1)

        'Return an image simulating a science image

        Dim TargetArea As Double = 4.0 * 10 ^ 6 'square microns = 2 x 2 mm square catalog area
        Dim A As Double 'Total number of e- from star of magnitude zero per sec
        Dim AptArea As Double 'Aperature area (cm^2)
        Dim Tthru As Double 'Throughput (fraction)
        Dim QEff As Double 'Quantum efficiency (same as fraction)
        Dim ArcSecPerPix As Double 'Pixel scale in arcsec per pixel
        Dim Sigma As Double 'Standard deviation of the image noise
        Dim RMS As Double 'Standard deviation (pixels) of stellar image
        Dim PixPerRad As Double 'Pixels per radian (image plane)
        Dim Xp As Double 'X dimension of image plane
        Dim Yp As Double 'Y dimension of image plane
        Dim RadMax As Double 'Radius of image plane (plus a bit)
        Dim MagMin As Double 'Stars fainter than this ignored
        Dim N As Int32 'Number of stars drawn
        Dim RA2000 As Double 'Star J2000 RA (Radians)
        Dim Dec2000 As Double 'Star J2000 DEc
        Dim RefMJD As Double 'Catalog reference epoch
        Dim Mag As Double 'star Vmag
        Dim Posn As Vect2 'X-Y coordinates relative to screen
        Dim I As Double 'Aerial intensity (e- per sec per square microns)
        Dim InFOV As Boolean 'True if star is in the image, false otherwise
        Dim Star As Int32
        Dim Proj As Projection = New Projection(False) 'used to convert from RA/DEC to XY and back
        Dim HasXY As Boolean
        Dim EstArea As Double 'Estimated area of the FOV (sq degrees)

        Im.BitsPerPix = -32
        Im.NAxis = 2
        ' Binning must be a positive divisor of the sensor size for the binned frame to cover the
        ' sensor exactly.
        Im.N1 = Xpixels / Binning
        Im.N2 = Ypixels / Binning
        Im.Simple = True
        Im.XPixSize = PixSize * Binning
        Im.YPixSize = PixSize * Binning
        Im.XBinning = Binning
        Im.YBinning = Binning
        Im.AptDiam = ApDiam
        Im.BScale = 1.0
        Im.BZero = 0.0
        Im.FocalLength = FocalLength
        Im.EGain = Gain
        Im.Exposure = Exposure
        Im.RARad = RARad2000
        Im.DecRad = DecRad2000
        ReDim Im.Data(0 To Im.N1, 0 To Im.N2)

        RefMJD = 2018.0 'Gaia DR2

        AptArea = PI * (ApDiam / 20.0) ^ 2 'area in cm^2
        Tthru = ThroughPut / 100.0 'fractional optical throughput
        QEff = QE / 100.0 'optical quantum efficiency
        A = Exposure * AptArea * TargetArea * Tthru * QEff 'total number of e-

        ' Binning scales the plate scale: 9 um gives 0.6537 arcsec per pixel, and binning 2 gives
        ' 1.307.
        ArcSecPerPix = (PixSize * Binning / 1000.0) / FocalLength 'radians per pixel
        ArcSecPerPix = ArcSecPerPix * 206264.80624709636 'convert to arcsec

        Sigma = Math.Sqrt(Math.Sqrt(ArcSecPerPix ^ 2 * 10 ^ (-0.4 * SkyBackGround) * A) ^ 2 + ReadNoise ^ 2) / Gain
        RMS = Me.RMS / (2.0 * ArcSecPerPix) 'pixels

        PixPerRad = 206264.80624709636 / ArcSecPerPix
        Xp = (Im.N1 / PixPerRad) 'radians
        Yp = (Im.N2 / PixPerRad) 'radians
        ' Half diagonal plus 10% margin so that corner stars are still fetched.
        RadMax = 1.1 * Math.Sqrt(Xp ^ 2 + Yp ^ 2) / 2.0 'radians

        ' Screen origin is the image centre in pixels, with ThetaRad done by the projection
        ' itself.
        Proj.SetScreen(Im.N1 / 2.0, Im.N2 / 2.0, PixPerRad)
        Proj.SetProjectionJ2000(RARad2000, DecRad2000, ThetaRad)

        Dim UCBig() As UC4Type 'used for large UCAC4 catalogs
        Dim Found As Int32

        ' 3249 is 57^2, close to the square degrees in a square radian. A 4096-pixel square at
        ' 3.169e-6 rad per pixel gives about 0.55 sq deg. At 50 sq deg or more no stars are loaded
        ' and the frame holds only noise.
        EstArea = Xp * Yp * 3249.0
        If EstArea < 50.0 Then

            '*************
            'Figure out quadrent for this section of UCAC4 and plot it
            'Load entire UCAC4 folder
            '*************

            ReDim UCBig(0 To 250000)
            MagMin = 20000.0
            MakeUC4Catalog(RARad2000, DecRad2000, RadMax, MagMin, UCBig, Found, 250000) 'Load huge UCAC4 catalog
            For Star = 0 To Found - 1

                'Project this star onto our image plane **********

                UC4ToRad(UCBig(Star), RefMJD, RA2000, Dec2000, 2000.0) 'get star coordinates
                Mag = UCBig(Star).Mag / 1000.0 'star V magnitude
                Posn = Proj.J2000ToScreen(RA2000, Dec2000, InFOV) 'convert to screen coords

                'Flip if needed
                If IsMirrored Then
                    ' Mirrors about the image width, so X becomes N1 - X.
                    Posn.X = Im.N1 - Posn.X
                End If
                HasXY = Posn.X > 0.0 And Posn.Y > 0.0 And Posn.X < Im.N1 And Posn.Y < Im.N2 'See if the star is in the FOV

                '**************

                If InFOV And HasXY Then

                    I = A * 10 ^ (-0.4 * Mag) / Gain 'aerial intensity (e- / sec / sq micron)

                    'Draw the stars on the image ***********

                    DrawStar(Im, I, Posn.X, Posn.Y, RMS)
                    N += 1

                End If

            Next 'Star

        End If

        'Gaussian noise with correlation units ADU
        AddGaussianNoise(Im, Sigma)

        'Saturate the image to 16 bits
        Saturate(Im, Saturation)

    End Sub

    Public Sub MakeMainImage(ByRef Im As ImageType, ByVal RARad2000 As Double, _
                             ByVal DecRad2000 As Double, ByVal ThetaRad As Double, _
                             ByVal Exposure As Double, _
                             Optional ByVal Binning As Int32 = 1)

        'Return an image simulating a science image

        Dim TargetArea As Double = 4.0 * 10 ^ 6 'square microns = 2 x 2 mm square catalog area
        Dim A As Double 'Total number of e- from star of magnitude zero per sec
        Dim AptArea As Double 'Aperature area (cm^2)
        Dim Tthru As Double 'Throughput (fraction)
        Dim QEff As Double 'Quantum efficiency (same as fraction)
        Dim ArcSecPerPix As Double 'Pixel scale in arcsec per pixel
        Dim Sigma As Double 'Standard deviation of the image noise
        Dim RMS As Double 'Standard deviation (pixels) of stellar image
        Dim PixPerRad As Double 'Pixels per radian (image plane)
        Dim Xp As Double 'X dimension of image plane
        Dim Yp As Double 'Y dimension of image plan (radians)
        Dim RadMax As Double 'Radius of image plane (plus a bit)
        Dim MagMin As Double 'Stars fainter than this ignored
        Dim N As Int32 'Number of stars drawn
        Dim RA2000 As Double 'Star J2000 RA (radians)
        Dim Dec2000 As Double 'Star J2000 DEc (radians)
        Dim RefMJD As Double 'Catalog reference epoch
        Dim Xc As Double 'X distance from Dewar center (mm)
        Dim Yc As Double 'Y distance from Dewar center (mm)
        Dim Mag As Double 'star Vmag
        Dim Posn As Vect2 'X-Y coordinates relative to screen
        Dim I As Double 'Aerial intensity (e- per sec per square microns)
        Dim InFOV As Boolean 'True if star is in the image, false otherwise
        Dim Star As Int32
        Dim Proj As Projection = New Projection(False) 'used to convert from RA/DEC to XY and back
        Dim HasXY As Boolean
        Dim EstArea As Double 'Estimated area of the FOV (sq degrees)

        Im.BitsPerPix = -32
        Im.NAxis = 2
        Im.N1 = Xpixels / Binning
        Im.N2 = Ypixels / Binning
        Im.Simple = True
        Im.XPixSize = PixSize * Binning
        Im.YPixSize = PixSize * Binning
        Im.XBinning = Binning
        Im.YBinning = Binning
        Im.AptDiam = ApDiam
        Im.BScale = 1.0
        Im.BZero = 0.0
        Im.FocalLength = FocalLength
        Im.EGain = Gain
        Im.Exposure = Exposure
        Im.RARad = RARad2000
        Im.DecRad = DecRad2000
        ReDim Im.Data(0 To Im.N1, 0 To Im.N2)

        RefMJD = 2018.0 'Gaia DR2

        AptArea = PI * (ApDiam / 20.0) ^ 2 'area in cm^2
        Tthru = ThroughPut / 100.0 'fractional optical throughput
        QEff = QE / 100.0 'optical quantum efficiency
        A = Exposure * AptArea * TargetArea * Tthru * QEff 'total number of e-

        ArcSecPerPix = (PixSize * Binning / 1000.0) / FocalLength 'radians per pixel
        ArcSecPerPix = ArcSecPerPix * 206264.80624709636 'convert to arcsec

        Sigma = Math.Sqrt(Math.Sqrt(ArcSecPerPix ^ 2 * 10 ^ (-0.4 * SkyBackGround) * A) ^ 2 + ReadNoise ^ 2) / Gain
        ' Example: the default 3.0 at binning 1 gives 2.29 pixels; at binning 2 it gives 1.15.
        RMS = Me.RMS / (2.0 * ArcSecPerPix) 'Jitter RMS (pixels)

        PixPerRad = 206264.80624709636 / ArcSecPerPix
        Xp = (Im.N1 / PixPerRad) 'radians
        Yp = (Im.N2 / PixPerRad) 'radians
        RadMax = 1.1 * Math.Sqrt(Xp ^ 2 + Yp ^ 2) / 2.0 'radians
        ' Screen units are radians about the boresight; rotation and scale to mm follow per star.
        Proj.SetScreen(0.0, 0.0, 1.0)
        Proj.SetProjectionJ2000(RARad2000, DecRad2000, 0.0)

        Dim UCBig() As UC4Type 'used for large UCAC4 catalogs
        Dim Found As Int32

        EstArea = Xp * Yp * 3249.0
        If EstArea < 50.0 Then

            '*************
            'Figure out quadrent for this section of UCAC4 and plot it
            'Load entire UCAC4 folder
            '*************

            ReDim UCBig(0 To 250000)
            MagMin = 20000.0
            MakeUC4Catalog(RARad2000, DecRad2000, RadMax, MagMin, UCBig, Found, 250000) 'Load huge UCAC4 catalog
            For Star = 0 To Found - 1

                'Project this star onto our image plane **********

                UC4ToRad(UCBig(Star), RefMJD, RA2000, Dec2000, 2000.0) 'get star coordinates
                Mag = UCBig(Star).Mag / 1000.0 'star V magnitude

                Posn = Proj.J2000ToScreen(RA2000, Dec2000, InFOV) 'convert to screen coords

                Xc = FocalLength * (Posn.X * Math.Cos(ThetaRad) - Posn.Y * Math.Sin(ThetaRad))
                Yc = FocalLength * (Posn.X * Math.Sin(ThetaRad) + Posn.Y * Math.Cos(ThetaRad))

                'Supply CCD geometry - X axis increases leftward, Y axis increases upward

                If IsMirrored Then
                    ' Mirroring flips the second axis here, while MakeMainImageOld flips X.
                    Yc = -Yc
                End If
                ' Xp and Yp are reused for each star's pixel position, so they no longer hold the
                ' field size. RadMax and EstArea have already used them. At 9 um, 1 mm is 111.1
                ' pixels from the centre.
                Xp = Xc * 1000.0 / Im.XPixSize + Im.N1 / 2.0 'translate mm to pixels
                Yp = Yc * 1000.0 / Im.YPixSize + Im.N2 / 2.0
                HasXY = Xp > 0 And Yp > 0 And Xp < Im.N1 And Yp < Im.N2 'See if the star is in the FOV

                '**************

                If InFOV And HasXY Then

                    I = A * 10 ^ (-0.4 * Mag) / Gain 'aerial intensity (e- / sec / sq micron)

                    'Draw the stars on the image ***********

                    DrawStar(Im, I, Xp, Yp, RMS)
                    N += 1

                End If

            Next 'Star

        End If

        'Gaussian noise with correlation units ADU
        AddGaussianNoise(Im, Sigma)

        'Saturate the image to 16 bits
        Saturate(Im, Saturation)

    End Sub

    ''' <summary>
    ''' Clips only from above; values below SatVal, including negative noise, are left as they are.
    ''' Only the 0..N1-1 by 0..N2-1 region is scanned.
    ''' </summary>
    Public Sub Saturate(ByRef Im As ImageType, ByVal SatVal As Double)
        'Saturate all pixels above SatVal

        Dim X As Int32
        Dim Y As Int32

        For X = 0 To Im.N1 - 1
            For Y = 0 To Im.N2 - 1
                If Im.Data(X, Y) > SatVal Then
                    Im.Data(X, Y) = SatVal
                End If
            Next Y
        Next X

    End Sub

    ''' <summary>
    ''' Adds a circular Gaussian in a box of +/-4 Sigma clipped to the image. Conversion of the
    ''' Double bounds to Int32 rounds to the nearest integer. For example, X = 100.3 with Sigma 2.29
    ''' gives columns 91 to 109.
    ''' </summary>
    Private Sub DrawStar(ByRef Im As ImageType, ByVal Inten As Double, _
                         ByVal X As Double, ByVal Y As Double, ByVal Sigma As Double)

        'Draw a Gaussian star on the image

        Dim Inten2 As Double  'Peak intensity (e-)
        Dim r2 As Double 'Square of radial distance from center of star (pixels)
        Dim I As Double 'Intensity of star here (e-)
        Dim X1 As Int32
        Dim X2 As Int32
        Dim Y1 As Int32
        Dim Y2 As Int32
        Dim XX As Int32
        Dim YY As Int32

        X1 = X - 4.0 * Sigma : If X1 < 0 Then X1 = 0
        X2 = X + 4.0 * Sigma : If X2 >= Im.N1 Then X2 = Im.N1 - 1
        Y1 = Y - 4.0 * Sigma : If Y1 < 0 Then Y1 = 0
        Y2 = Y + 4.0 * Sigma : If Y2 >= Im.N2 Then Y2 = Im.N2 - 1
        ' A 2D Gaussian integrates to 2*pi*Sigma^2, so the sum over pixels is close to Inten. The
        ' 4-Sigma box drops about 0.013%, and clipping at the image edge drops more. Sigma must be
        ' above zero.
        Inten2 = Inten / (2.0 * PI * Sigma ^ 2) 'normalize to 2D to conserve energy

        For XX = X1 To X2
            For YY = Y1 To Y2
                ' Each pixel takes the value at its integer coordinate rather than an integral
                ' over its area.
                r2 = (X - XX) ^ 2 + (Y - YY) ^ 2
                I = Inten2 * Math.Exp(-r2 / (2.0 * Sigma ^ 2))
                Im.Data(XX, YY) += I 'only a portion to this pixel
            Next YY

        Next XX

    End Sub

    ''' <summary>
    ''' Every pixel gets its own draw; both the variance and the RMS are passed to the generator.
    ''' </summary>
    Private Sub AddGaussianNoise(ByRef Im As ImageType, ByVal RMS As Double)

        'Add Gaussian noise to the image

        Dim Sigma2 As Double
        Dim X As Int32
        Dim Y As Int32
        Dim Noise As Double

        Sigma2 = RMS ^ 2
        For X = 0 To Im.N1 - 1
            For Y = 0 To Im.N2 - 1
                Noise = GaussianRandomVariable(Sigma2, RMS)
                Im.Data(X, Y) += Noise
            Next Y
        Next X

    End Sub

End Class
