Public Class PXPLib
    '===============================================================================
    'PointXP External Access Library
    '
    'DESCRIPTION: This library provides routines for accessing the PointXP calibration
    '             data and routines.
    '===============================================================================

    '-----------------------------------------------------------
    ' PUBLIC TYPE DECLARATIONS
    '-----------------------------------------------------------

    Public Enum MountType
        AltAz = 0
        EqFork = 1
        GEM = 2
        AltAlt = 3
    End Enum

    <Serializable()> _
    Public Structure CalPointType
        Dim Name As String          ' not used
        Dim Used As Boolean         ' if True, include this point in calibration; if False, don't
        Dim ThetaEnc As Double      ' theta encoder reading (radians)
        Dim PhiEnc As Double        ' phi encoder reading (radians)
        Dim RA As Double            ' right ascension (radians) 
        Dim Dec As Double           ' declination (radians)
        Dim LSTMark As Double       ' local sidereal time (radians)
        Dim JDMark As Double        ' julian date
        Dim TimeStr As String       ' time string ("12:34:56")
        Dim DateStr As String       ' date string ("Jan 1, 2000")
        Dim DistErrRad As Double    ' distance error of the point from the star (radians)
        Dim RAErrRad As Double      ' RA Error: point RA minus star RA (radians)
        Dim DecErrRad As Double     ' Dec Error: point Dec minus star Dec (radians)
        Dim ZenithDist As Double    ' zenith distance of the point (radians)
        Dim Azimuth As Double       ' azimuth of the point (radians)
        Dim Theta As Double         ' theta of the point (radians)
        Dim Phi As Double           ' phi of the point (radians)
        Dim PhiErrRad As Double     ' phi error (radians), phierror = sin(theta)*(phipoint - phistar)
        Dim ThetaErrRad As Double   ' theta error (radians), thetaerror = thetapoint - thetastar
    End Structure

    Public Structure HorizonType
        Dim Az() As Double
        Dim El() As Double
        Dim N As Integer
    End Structure

    '-----------------------------------------------------------
    ' PUBLIC READ-WRITE VARIABLES
    ' These variables are available for reading and writing in your application.
    '-----------------------------------------------------------

    '----------------
    ' Offsets and misc variables
    '----------------
    Public ErrorNorth As Double     ' (radians)
    Public ErrorWest As Double      ' (radians)

    Public PhiEncOffset As Double   ' (radians)
    Public ThetaEncOffset As Double ' (radians)
    Public Latitude As Double       ' (degrees), location of the telescope
    Public Longitude As Double      ' (degrees), positive east of Greenwich
    Public Mount As MountType       ' type of mount

    Public PhiScaleFactor As Double ' magnification factor on phi encoder; multiplies by 1 with no errors
    Public ThetaScaleFactor As Double ' magnification factor on theta encoder; multiplies by 1 with no errors
    Public PhiPosCW As Boolean      ' True: phi turns CW (right) when slewing right; False: phi turns CCW (left) when slewing right
    Public ThetaPosUp As Boolean    ' True: theta is positive when pointing up; False: theta is positive when pointing down

    Public UseError() As Boolean    ' if true: enables an error function; if false: disables an error function
    Public MountErrors() As Double  ' values of the error functions (radians)

    Public EnableRefraction As Boolean  ' If True, include refraction effects; otherwise, ignore refraction
    Public Temperature As Double        ' Temperature (degrees C)
    Public Pressure As Double           ' Pressure (millibars)

    '----------------------
    ' Plot Variables
    '---------------------
    Public Const SiderealRate As Double = 1.002737908       ' use this to display correct values on bar graphs

    '-----------------------------------------------------------
    ' PUBLIC READ-ONLY VARIABLES
    ' These variables are available for reading but not writing in your application.
    '-----------------------------------------------------------

    Public Shared MaxErrorTerms = 46      ' maximum number of error terms
    Public Shared MaxEnables = 22        ' maximum number of enables; shouldn't have more terms than errors

    Public CalPoint() As CalPointType          ' a record of all the data points
    Public NumCalPoints As Double  ' number of data points collected

    Public RMSErrorAll As Double          ' RMS error over all model compared to all data points (radians)
    Public RMSErrorSelected As Double     ' RMS error over only chosen model compared to marked data points (radians)

    Public MaxErrorAll As Double        ' maximum error over all model compared to all data points (radians)
    Public MaxErrorSelected As Double   ' maximum error over only chosen model compared to marked data points (radians)

    Public MaxSensitivity As Double ' maximum allowed instability (this value set in InitPointXP()
    Public Instability As Double    ' Max amount that any coefficient is changed if you change the measured position by 1 radian

    Public NumPointsUsed As Integer     ' Number of points used in calibration
    Public Enable() As Boolean
    Public NumTerms As Integer          ' Number of error terms
    Public FileName As String           ' Current calibration file name

    '-----------------------------------------------------------
    ' CALIBRATION POINT GENERATION AND PRIVATE DECLARATIONS
    '-----------------------------------------------------------

    Public Shared NumPoints As Integer
    Public Shared Folder As String = "C:\Users\Observer\Documents\Kepler"
    Public Shared Horizon As HorizonType

    Public Structure DistType
        Dim Dist As Single
        Dim Index1 As Integer
        Dim Index2 As Integer
    End Structure

    Public Shared Removed(2000) As Boolean
    Public Shared PointsOnSphere(2000) As MathLib.Vect3

    Private Shared DistArray() As DistType
    Private Shared NumDistArray As Integer

    ' Save and Read calibration variables
    <Serializable()> _
    Public Structure SaveType
        Dim ErrorNorth As Double
        Dim ErrorWest As Double
        Dim PhiEncOffset As Double
        Dim ThetaEncOffset As Double
        Dim Latitude As Double
        Dim Longitude As Double
        Dim Mount As Integer
        Dim PhiScaleFactor As Double
        Dim ThetaScaleFactor As Double
        Dim PhiPosCW As Boolean
        Dim ThetaPosUp As Boolean
        Dim UseError() As Boolean
        Dim MountErrors() As Double
        Dim EnableRefraction As Boolean
        Dim Temperature As Double
        Dim Pressure As Double
        Dim CalPoint() As CalPointType
        Dim NumCalPoints As Double
        Dim MaxSensitivity As Double
        Dim Enable() As Boolean
        Dim FileName As String
    End Structure
    Private strSave As SaveType

    ''' <summary>
    ''' Lets ReadCalibration build only the types that SaveCalibration writes.
    ''' </summary>
    Private Class CalibrationBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each T As Type In {GetType(SaveType), GetType(CalPointType), GetType(CalPointType())}
                If typeName = T.FullName Then Return T
            Next
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in the calibration file: " & typeName)
        End Function
    End Class

    Public Sub InitPointXP()
        '-----------------------------------------------------------
        ' Initializes the state of CalPointXP.
        ' Sets vars to known values
        '-----------------------------------------------------------

        Me.PhiPosCW = True                 ' Phi moves CW when slewing right
        Me.PhiScaleFactor = 1.0             ' no error in phi encoder
        Me.ThetaPosUp = True               ' Theta is positive when pointing up
        Me.ThetaScaleFactor = 1.0           ' no error in theta encoder

        Me.Latitude = 33.5                    ' default location
        Me.Longitude = -118.0               ' default location
        Me.Pressure = 1018.0                ' default atmospheric pressure
        Me.Temperature = 16.0               ' default temperature
        Me.EnableRefraction = True          ' turn refraction on by default

        Me.ErrorNorth = 0                   ' no error by default
        Me.ErrorWest = 0                    ' no error by default
        Me.PhiEncOffset = 0                 ' no error by default
        Me.ThetaEncOffset = 0               ' no error by default
        Me.Instability = 0
        Me.MaxSensitivity = 300

        Dim i As Integer
        For i = 0 To 100
            Me.Enable(i) = True
        Next
    End Sub


    Public Sub New()
        ' Class initializer.

        ReDim UseError(100)     ' array for True if you want to include this error function during calibration
        ReDim Enable(100)           ' Array of True if you want to use the error function during calibration
        ReDim MountErrors(100)      ' array of errors in each of the error functions
        ReDim CalPoint(10000)       ' array of calibration data

        InitPointXP()

    End Sub


    '-----------------------------------------------------------
    ' WARNING -- do not change CalPointXP.Enable during calibration
    ' (changing it won't break anything, but it will change what values it tries to get when you call FindErrors)
    ' You can use CalPointXP.UseError to choose which errors you want calibrated.
    '
    ' Enable is used by the "Calibrate()" method to maintain the instability below the user-selected instability parameter.
    '-----------------------------------------------------------


    Public Function TtoX(ByVal T As MathLib.Vect3) As MathLib.Vect3
        '========================================================================
        '  Converts from rotated coords to sky coords, in the equatorial system.
        '  Used to identify the current mount axis, only in the equatorial system.
        '========================================================================

        Dim TtoX_ As MathLib.Vect3
        Dim P As MathLib.Vect3
        Dim Phi As Double
        P = T
        MathLib.RotAboutY(P, Me.ErrorNorth)
        MathLib.RotAboutX(P, Me.ErrorWest)

        If (Me.Mount = PXPLib.MountType.EqFork) Or (Me.Mount = PXPLib.MountType.GEM) Then
            Phi = ((Math.PI / 2#) - (Me.Latitude * (Math.PI / 180#)))
            MathLib.RotAboutY(P, Phi)
        End If
        If Me.Mount = PXPLib.MountType.AltAlt Then
            MathLib.RotAboutY(P, Math.PI / 2.0#)
        End If

        TtoX_ = P

        Return TtoX_
    End Function

    Public Function XtoT(ByVal P As MathLib.Vect3) As MathLib.Vect3
        '========================================================================
        '  Takes a vector in the sky system and rotates it to the instruments coordinate
        '  system, based on the current mount and the current rotations that have been
        '  set for the mount.
        '========================================================================

        Dim XtoT_ As MathLib.Vect3
        Dim T As MathLib.Vect3
        Dim Phi As Double

        T = P
        If (Me.Mount = PXPLib.MountType.EqFork) Or (Me.Mount = PXPLib.MountType.GEM) Then
            Phi = (Math.PI / 2.0#) - (Me.Latitude * (Math.PI / 180.0#))
            MathLib.RotAboutY(T, -Phi)
        End If
        If (Me.Mount = PXPLib.MountType.AltAlt) Then
            MathLib.RotAboutY(T, -Math.PI / 2.0#)
        End If
        MathLib.RotAboutX(T, -Me.ErrorWest)
        MathLib.RotAboutY(T, -Me.ErrorNorth)

        XtoT_ = T
        Return XtoT_
    End Function

    '========================================================================
    ' THETA AND PHI CALCS
    '========================================================================

    Sub ThetaPhitoEnc(ByVal Theta As Double, ByVal Phi As Double, ByRef ThetaEnc As Double, ByRef PhiEnc As Double)
        ' converts theta and phi to encoder values, including offsets and scaling

        Dim PhiSign As Integer
        If PhiPosCW Then
            PhiSign = -1
        Else
            PhiSign = 1
        End If
        PhiEnc = Phi * PhiSign * Me.PhiScaleFactor + Me.PhiEncOffset
        If ThetaPosUp Then
            ThetaEnc = (Math.PI / 2.0#) - Theta
        Else
            ThetaEnc = Theta
        End If
        ThetaEnc = ThetaEnc * Me.ThetaScaleFactor + Me.ThetaEncOffset

        MathLib.DeSpin0To2Pi(PhiEnc)
        MathLib.DeSpinPiToPi(ThetaEnc)

    End Sub

    Sub EnctoThetaPhi(ByVal ThetaEnc As Double, ByVal PhiEnc As Double, ByRef Theta As Double, ByRef Phi As Double)
        ' converts encoder values to theta and phi, including offsets and scaling

        Theta = (ThetaEnc - Me.ThetaEncOffset) / Me.ThetaScaleFactor
        If ThetaPosUp Then
            Theta = Math.PI / 2.0# - Theta
        End If

        Dim PhiSign As Integer
        If PhiPosCW Then
            PhiSign = -1
        Else
            PhiSign = 1
        End If
        Phi = PhiSign * (PhiEnc - Me.PhiEncOffset) / Me.PhiScaleFactor

    End Sub


    Function EnctoTwithErrors(ByVal ThetaEnc As Double, ByVal PhiEnc As Double) As MathLib.Vect3
        ' returns the point in rotated coords for the given encoder values, including the effect of all the selected error functions
        ' This is the complement of "TtoEncwithErrors"
        Dim EnctoTwithErrors_ As MathLib.Vect3
        Dim Theta As Double, Phi As Double
        Dim J As Integer
        Dim PartD(100, 100) As Double

        EnctoThetaPhi(ThetaEnc, PhiEnc, Theta, Phi)
        ' Find T:
        EnctoTwithErrors_ = ACT.ThetaPhiToX(Theta, Phi)

        ' Find Errors:
        PartialDerivatives(Theta, Phi, PartD)

        For J = 1 To MaxErrorTerms
            ' add error function to vect only if enabled
            If Me.UseError(J) Then
                EnctoTwithErrors_.X = EnctoTwithErrors_.X + PartD(1, J) * Me.MountErrors(J)
                EnctoTwithErrors_.Y = EnctoTwithErrors_.Y + PartD(2, J) * Me.MountErrors(J)
                EnctoTwithErrors_.Z = EnctoTwithErrors_.Z + PartD(3, J) * Me.MountErrors(J)
            End If
        Next J

        MathLib.Normalize(EnctoTwithErrors_)
        Return EnctoTwithErrors_
    End Function

    Sub TtoThetaPhiwithErrors(ByRef R As MathLib.Vect3, ByVal Tsign As Integer, ByRef Theta As Double, ByRef Phi As Double)
        ' Converts T-coords to Theta and Phi,
        ' including the effect of the selected errors.
        Dim L As Integer
        Dim K As Integer
        Dim Rx As Double
        Dim Ry As Double
        Dim Rz As Double
        Dim AbsR As Double
        Dim OldR As Double
        Dim Eps As Double
        Dim Rn As Double
        Dim Rt As Double
        Dim PartD(100, 100) As Double

        ' First, find original Theta and Phi, then iterate to converge:

        Rx = R.X
        Ry = R.Y
        Rz = R.Z
        Phi = Math.Atan2(Ry, Rx)
        Rt = Math.Sqrt(Math.Pow(Rx, 2.0) + Math.Pow(Ry, 2.0))
        Theta = Math.Atan2(Rt, Rz)

        ' If Tsign is negative, then T points the other way from X
        If Tsign < 0 Then
            Theta = -Theta
            Phi = Phi + Math.PI
            MathLib.DeSpin0To2Pi(Phi)
        End If

        ' now iterate and add the errors:

        Eps = 1.0#
        K = 0
        While K < 7 And Eps > 0.000000000001
            K = K + 1

            ' Find the Partial derivatives:
            PartialDerivatives(Theta, Phi, PartD)
            OldR = Rx
            Rn = Ry
            AbsR = Rz

            ' Reset Rx, Ry, Rz to the nominal value:
            Rx = R.X
            Ry = R.Y
            Rz = R.Z
            For L = 1 To MaxErrorTerms
                ' add error function to vect only if enabled
                If Me.UseError(L) Then
                    Rx = Rx - PartD(1, L) * Me.MountErrors(L)
                    Ry = Ry - PartD(2, L) * Me.MountErrors(L)
                    Rz = Rz - PartD(3, L) * Me.MountErrors(L)
                End If
            Next L

            ' S = normalization factor:
            Dim S As Double
            S = Math.Sqrt(Math.Pow(Rx, 2.0) + Math.Pow(Ry, 2.0) + Math.Pow(Rz, 2.0))
            Rx = Rx / S
            Ry = Ry / S
            Rz = Rz / S

            ' Find Theta and phi for nominal T after adding Errors:
            Phi = Math.Atan2(Ry, Rx)
            Rt = Math.Sqrt(Math.Pow(Rx, 2) + Math.Pow(Ry, 2))
            Theta = Math.Atan2(Rt, Rz)

            ' If Tsign is negative, then T points the other way from X
            If Tsign < 0 Then
                Theta = -Theta
                Phi = Phi + Math.PI
                MathLib.DeSpin0To2Pi(Phi)
            End If

            ' Does the new point match the old point?
            Eps = Math.Pow((OldR - Rx), 2.0) + Math.Pow((Rn - Ry), 2.0) + Math.Pow((AbsR - Rz), 2.0)
        End While

    End Sub


    Sub TtoEncwithErrors(ByRef R As MathLib.Vect3, ByVal Tsign As Integer, ByRef ThetaEnc As Double, ByRef PhiEnc As Double)
        ' This is the complement of "EnctoTwithErrors"
        ' We iterate to find the point that results in this T value:
        Dim Theta, Phi As Double
        TtoThetaPhiwithErrors(R, Tsign, Theta, Phi)
        ThetaPhitoEnc(Theta, Phi, ThetaEnc, PhiEnc)
    End Sub

    Public Sub EncToAltAz(ByVal ThetaEnc As Double, ByVal PhiEnc As Double, ByRef Alt As Double, ByRef Az As Double)
        Dim T, Z As MathLib.Vect3
        Dim Theta, Phi As Double

        ' find T
        T = EnctoTwithErrors(ThetaEnc, PhiEnc)        ' Instrument coords

        Z = TtoX(T)                           ' convert to Sky coords
        ACT.XtoThetaPhi(Z, 1, Theta, Phi)     ' Theta, Phi are sky, not instrument
        Alt = (Math.PI / 2.0#) - Theta
        Az = -Phi
        MathLib.DeSpin0To2Pi(Az)
        ' Note: Az/Alt not necessarily unique for all values of ThetaPhiToAz, so
        '    the complement of AZ, Alt is not uniquely "AzAltToThetaPhi".
    End Sub

    Public Sub EnctoApparent(ByVal LST As Double, ByVal JD As Double, ByVal ThetaEnc As Double, ByVal PhiEnc As Double, ByRef RARadApp As Double, ByRef DecRadApp As Double)
        Dim T, Z As MathLib.Vect3

        ' find T
        T = EnctoTwithErrors(ThetaEnc, PhiEnc)        ' Instrument coords

        Z = TtoX(T)                           ' convert to Sky coords
        ACT.XtoApparent(Z, LST, JD, RARadApp, DecRadApp, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)
    End Sub

    Public Sub EnctoJ2000(ByVal LST As Double, ByVal JD As Double, ByVal ThetaEnc As Double, ByVal PhiEnc As Double, ByRef RARad2000 As Double, ByRef DecRad2000 As Double)
        Dim T, Z As MathLib.Vect3

        ' find T
        T = EnctoTwithErrors(ThetaEnc, PhiEnc)        ' Instrument coords

        Z = TtoX(T)                           ' convert to Sky coords
        ACT.XtoJ2000(Z, LST, JD, RARad2000, DecRad2000, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)
    End Sub

    Public Sub ApparentToEnc(ByVal LST As Double, ByVal JD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByVal Tsign As Integer, ByRef ThetaEnc As Double, ByRef PhiEnc As Double)
        ' inverse of EncToApparent:

        Dim Z, T As MathLib.Vect3
        ' Converts from apparent to encoder values.  This includes the effects of any selected errors
        Z = ACT.ApparentToX(RARadApp, DecRadApp, LST, JD, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)
        ' find T
        T = XtoT(Z)         ' convert to instrument coords
        TtoEncwithErrors(T, Tsign, ThetaEnc, PhiEnc)
    End Sub


    Public Sub J2000toEnc(ByVal LST As Double, ByVal JD As Double, ByVal RARad2000 As Double, ByVal DecRad2000 As Double, ByVal Tsign As Integer, ByRef ThetaEnc As Double, ByRef PhiEnc As Double)
        ' inverse of EncToJ2000:

        Dim Z, T As MathLib.Vect3
        ' Converts from J2000 to encoder values.  This includes the effects of any selected errors
        Z = ACT.J2000toX(RARad2000, DecRad2000, LST, JD, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)
        ' find T
        T = XtoT(Z)         ' convert to instrument coords
        TtoEncwithErrors(T, Tsign, ThetaEnc, PhiEnc)
    End Sub

    Private Sub PartialDerivatives(ByVal Theta As Double, ByVal Phi As Double, ByRef P(,) As Double)
        ' This finds the partial derivatives of X, theta, and phi.
        ' It is to be added to the raw X, theta, phi values to get the final positions

        Dim Cth As Double
        Dim Sth As Double
        Dim Cph As Double
        Dim Sph As Double
        Dim C2th As Double
        Dim S2th As Double
        Dim C2ph As Double
        Dim S2ph As Double
        Dim C3th As Double
        Dim S3th As Double
        Dim C4th As Double
        Dim S4th As Double
        Dim C5th As Double
        Dim S5th As Double
        Dim C3ph As Double
        Dim S3ph As Double
        Dim C4ph As Double
        Dim S4ph As Double
        Dim C5ph As Double
        Dim S5ph As Double
        Dim C6ph As Double
        Dim S6ph As Double
        Dim CXSY As Double      ' cos(phi) * sin(theta)
        Dim SXSY As Double      ' sin(phi) * sin(theta)
        Dim CXCY As Double      ' cos(phi) * cos(theta)
        Dim SXCY As Double      ' sin(phi) * cos(theta)

        Cth = Math.Cos(Theta)        ' compute misc intermediate trig functions
        Sth = Math.Sin(Theta)
        Cph = Math.Cos(Phi)
        Sph = Math.Sin(Phi)
        C2th = Math.Cos(2.0# * Theta)
        S2th = Math.Sin(2.0# * Theta)
        C2ph = Math.Cos(2.0# * Phi)
        S2ph = Math.Sin(2.0# * Phi)
        C3th = Math.Cos(3.0# * Theta)
        S3th = Math.Sin(3.0# * Theta)
        C4th = Math.Cos(4.0# * Theta)
        S4th = Math.Sin(4.0# * Theta)
        C5th = Math.Cos(5.0# * Theta)
        S5th = Math.Sin(5.0# * Theta)
        C3ph = Math.Cos(3.0# * Phi)
        S3ph = Math.Sin(3.0# * Phi)
        C4ph = Math.Cos(4.0# * Phi)
        S4ph = Math.Sin(4.0# * Phi)
        C5ph = Math.Cos(5.0# * Phi)
        S5ph = Math.Sin(5.0# * Phi)
        C6ph = Math.Cos(6.0# * Phi)
        S6ph = Math.Sin(6.0# * Phi)

        CXSY = Cph * Sth
        SXSY = Sph * Sth
        CXCY = Cph * Cth
        SXCY = Sph * Cth

        ' The errors are defined for X, Y, Z.
        ' But we are interested in the partial derivatives in theta and phi.
        ' This is simple to do analytically, but tedious.
        ' Using a 3 x 3 matrix inversion would be more flexible, but would be several times slower
        ' Because computation time is more important here than code flexibility, the analytic equations are used.

        ' P(X, error#), P(Y, error#), P(Z, error#) are the partial derivatives of T, theta, or Phi with respect to the given error

        P(1, 1) = -SXSY : P(2, 1) = CXSY : P(3, 1) = 0.0          ' first term
        P(1, 2) = Cph * Cth : P(2, 2) = Sph * Cth : P(3, 2) = -Sth
        P(1, 3) = Cth : P(2, 3) = 0.0 : P(3, 3) = -CXSY

        P(1, 4) = 0.0 : P(2, 4) = Cth : P(3, 4) = -SXSY
        P(1, 5) = -Sph : P(2, 5) = Cph : P(3, 5) = 0.0
        P(1, 6) = -Sph * Cth : P(2, 6) = Cph * Cth : P(3, 6) = 0.0

        ' now terms 9 and above; terms 7 and 8 are calculated below

        P(1, 9) = -SXSY * Sph : P(2, 9) = CXSY * Sph : P(3, 9) = 0.0    ' term 9 and up
        P(1, 10) = -SXSY * Cph : P(2, 10) = CXSY * Cph : P(3, 10) = 0.0
        P(1, 21) = -SXSY * S2ph : P(2, 21) = CXSY * S2ph : P(3, 21) = 0.0 ' term 21 and up
        P(1, 22) = -SXSY * C2ph : P(2, 22) = CXSY * C2ph : P(3, 22) = 0.0
        P(1, 29) = -SXSY * S3ph : P(2, 29) = CXSY * S3ph : P(3, 29) = 0.0 ' term 29 and up
        P(1, 30) = -SXSY * C3ph : P(2, 30) = CXSY * C3ph : P(3, 30) = 0.0
        P(1, 39) = -SXSY * S4ph : P(2, 39) = CXSY * S4ph : P(3, 39) = 0.0 ' term 39 and up
        P(1, 40) = -SXSY * C4ph : P(2, 40) = CXSY * C4ph : P(3, 40) = 0.0
        P(1, 41) = -SXSY * S5ph : P(2, 41) = CXSY * S5ph : P(3, 41) = 0.0
        P(1, 42) = -SXSY * C5ph : P(2, 42) = CXSY * C5ph : P(3, 42) = 0.0

        ' terms 7 and 8.  Note that these are in a different order in the PointXPEnc code due to the order in which the
        ' error equations were derived.  However, after taking partial derivatives in theta and phi, we then reorder the calculations 
        ' to accomodate the way we need access to it.

        P(1, 7) = CXCY * Sth : P(2, 7) = SXCY * Sth : P(3, 7) = -Sth * Sth        ' term 7
        P(1, 8) = CXCY * Cth : P(2, 8) = SXCY * Cth : P(3, 8) = -Sth * Cth        ' term 8


        ' term 19 and up
        P(1, 19) = CXCY * S2th : P(2, 19) = SXCY * S2th : P(3, 19) = -Sth * S2th
        P(1, 20) = CXCY * C2th : P(2, 20) = SXCY * C2th : P(3, 20) = -Sth * C2th
        P(1, 27) = CXCY * S3th : P(2, 27) = SXCY * S3th : P(3, 27) = -Sth * S3th
        P(1, 28) = CXCY * C3th : P(2, 28) = SXCY * C3th : P(3, 28) = -Sth * C3th
        P(1, 43) = CXCY * S4th : P(2, 43) = SXCY * S4th : P(3, 43) = -Sth * S4th
        P(1, 44) = CXCY * C4th : P(2, 44) = SXCY * C4th : P(3, 44) = -Sth * C4th
        P(1, 45) = CXCY * S5th : P(2, 45) = SXCY * S5th : P(3, 45) = -Sth * S5th
        P(1, 46) = CXCY * C5th : P(2, 46) = SXCY * C5th : P(3, 46) = -Sth * C5th

        ' terms 11 and up
        P(1, 11) = CXCY * Sph : P(2, 11) = SXCY * Sph : P(3, 11) = -Sth * Sph
        P(1, 12) = CXCY * Cph : P(2, 12) = SXCY * Cph : P(3, 12) = -Sth * Cph
        P(1, 23) = CXCY * S2ph : P(2, 23) = SXCY * S2ph : P(3, 23) = -Sth * S2ph
        P(1, 24) = CXCY * C2ph : P(2, 24) = SXCY * C2ph : P(3, 24) = -Sth * C2ph
        P(1, 31) = CXCY * S3ph : P(2, 31) = SXCY * S3ph : P(3, 31) = -Sth * S3ph
        P(1, 32) = CXCY * C3ph : P(2, 32) = SXCY * C3ph : P(3, 32) = -Sth * C3ph
        P(1, 33) = CXCY * S4ph : P(2, 33) = SXCY * S4ph : P(3, 33) = -Sth * S4ph
        P(1, 34) = CXCY * C4ph : P(2, 34) = SXCY * C4ph : P(3, 34) = -Sth * C4ph
        P(1, 35) = CXCY * S5ph : P(2, 35) = SXCY * S5ph : P(3, 35) = -Sth * S5ph
        P(1, 36) = CXCY * C5ph : P(2, 36) = SXCY * C5ph : P(3, 36) = -Sth * C5ph
        P(1, 37) = CXCY * S6ph : P(2, 37) = SXCY * S6ph : P(3, 37) = -Sth * S6ph
        P(1, 38) = CXCY * C6ph : P(2, 38) = SXCY * C6ph : P(3, 38) = -Sth * C6ph

        P(1, 13) = CXCY * Sth * Cph : P(2, 13) = SXCY * Sth * Cph : P(3, 13) = -Sth * Sth * Cph      ' term 13
        P(1, 14) = CXCY * Cth * Cph : P(2, 14) = SXCY * Cth * Cph : P(3, 14) = -Sth * Cth * Cph      ' term 14
        P(1, 17) = CXCY * Sth * Sph : P(2, 17) = SXCY * Sth * Sph : P(3, 17) = -Sth * Sth * Sph      ' term 17
        P(1, 18) = CXCY * Cth * Sph : P(2, 18) = SXCY * Cth * Sph : P(3, 18) = -Sth * Cth * Sph      ' term 18

        ' terms 15 and above
        P(1, 15) = -SXSY * Sth * Cph : P(2, 15) = CXSY * Sth * Cph : P(3, 15) = 0.0
        P(1, 16) = -SXSY * Cth * Cph : P(2, 16) = CXSY * Cth * Cph : P(3, 16) = 0.0
        P(1, 25) = -SXSY * Sth * Sph : P(2, 25) = CXSY * Sth * Sph : P(3, 25) = 0.0
        P(1, 26) = -SXSY * Cth * Sph : P(2, 26) = CXSY * Cth * Sph : P(3, 26) = 0.0
    End Sub

    Private Sub FindErrors()
        ' This is the routine called to find the selected errors.  They can be accessed
        ' by calling the read-write variable, MountErrors(n)

        Dim J As Integer, ii As Integer, JJ As Integer, K As Integer, KK As Integer, KK1 As Integer
        Dim EncNom(3) As Double      ' q (eq 28)
        Dim FindD(3, 100) As Double     ' derivatives evaluated at the observed point
        Dim Mtx(100, 100) As Double      ' Matrix to be inverted
        Dim Vect(100) As Double        ' Vector representing the RHS = A
        Dim ThetaNom As Double, PhiNom As Double
        Dim EncCalc(3) As Double     ' x (eq 28)
        Dim pointmtr As MathLib.Vect3
        Dim EncCal As MathLib.Vect3
        Dim EncNomvect As MathLib.Vect3
        Dim ThetaCal As Double, PhiCal As Double
        Dim NumUsed As Integer          ' Number of terms used
        Dim UsedArray(1000) As Integer  ' used to show which terms to use
        Dim sigma As Double
        Dim DecRadEst As Double, RADradEst As Double

        Dim index As Integer
        Dim NumActual As Double
        Dim ii_end As Integer

        ' initialize:
        NumActual = 0
        ii_end = Me.NumCalPoints - 1
        For index = 0 To ii_end
            If Me.CalPoint(index).Used = True Then NumActual = NumActual + 1
        Next

        If (Me.NumCalPoints <> 0) And (NumActual <> 0) Then
            For J = 1 To MaxErrorTerms
                Me.MountErrors(J) = 0.0
                UsedArray(J) = J        ' "UsedArray" just tells which terms to use
                Vect(J) = 0.0
                For K = 1 To MaxErrorTerms
                    Mtx(J, K) = 0.0      ' initialize the matrix as all zeros
                Next
            Next

            ' Find out which terms are actually used:
            NumUsed = 0

            For J = 1 To MaxErrorTerms
                If Me.UseError(J) Then
                    NumUsed = NumUsed + 1
                    UsedArray(NumUsed) = J
                End If
            Next

            If NumUsed <> 0 Then

                ' Find matrix to invert:
                ' Mtx = A^T * A
                ' Vect(k) as the RHS of eq 36 (the approximations)
                ' The answer is obtained by inverting the matrix Mtx
                ' The vector Vect gives the RHS of eq 36: A^T (q - f(x))
                ' The inverted matrix times Vect gives the answer (MountErrors() )

                ii_end = Me.NumCalPoints - 1
                For J = 0 To ii_end
                    If Me.CalPoint(J).Used Then      ' Only use non-error points

                        ThetaNom = Me.CalPoint(J).ThetaEnc        ' q; nominal theta encoder values used in calibration
                        PhiNom = Me.CalPoint(J).PhiEnc            ' q; nominal phi encoder values used in calibration

                        ' Find the mark nominal vector, and find EncNom values
                        DecRadEst = Me.CalPoint(J).Dec
                        RADradEst = Me.CalPoint(J).RA
                        pointmtr = ACT.J2000toX(RADradEst, DecRadEst, Me.CalPoint(J).LSTMark, Me.CalPoint(J).JDMark, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)
                        pointmtr = XtoT(pointmtr)
                        EncNomvect = pointmtr
                        EncNom(1) = EncNomvect.X ' rotated nominal
                        EncNom(2) = EncNomvect.Y ' rotated nominal
                        EncNom(3) = EncNomvect.Z ' rotated nominal
                        ' Next find the position with no errors relative to the measured point:
                        EnctoThetaPhi(ThetaNom, PhiNom, ThetaCal, PhiCal)        ' convert actual values to Theta, Phi
                        pointmtr = ACT.ThetaPhiToX(ThetaCal, PhiCal)
                        EncCal = pointmtr
                        EncCalc(1) = EncCal.X ' cal rotated cal
                        EncCalc(2) = EncCal.Y ' cal rotated cal
                        EncCalc(3) = EncCal.Z  ' cal rotated cal

                        PartialDerivatives(ThetaCal, PhiCal, FindD)     ' this is f_n(x_0) in eq 36
                        For ii = 1 To 3
                            For JJ = 1 To NumUsed
                                K = UsedArray(JJ)
                                Vect(JJ) = Vect(JJ) + (EncNom(ii) - EncCalc(ii)) * FindD(ii, K)     ' RHS of eq 36
                                For KK = 1 To NumUsed
                                    KK1 = UsedArray(KK)
                                    Mtx(JJ, KK) = Mtx(JJ, KK) + FindD(ii, KK1) * FindD(ii, K)         ' lhs of eq 36
                                Next
                            Next
                        Next
                    End If
                Next J

                ' answer = MountErrors() = Mtrx^-1 * RHS
                ' Mtrx * answer = RHS
                ' matrix inversion method:
                MathLib.MatrixInversion(Mtx, Vect, NumUsed)
                ' Mtx(i, j) is the operator that maps RHS to solution
                ' compute sensitivity

                sigma = 0.0
                For J = 1 To NumUsed
                    For K = 1 To NumUsed
                        If Math.Abs(Mtx(J, K)) > sigma Then sigma = Math.Abs(Mtx(J, K))
                    Next
                Next
                Me.Instability = sigma

                ' copy the answer into Me.MountErrors
                For JJ = 1 To NumUsed
                    K = UsedArray(JJ)
                    Me.MountErrors(K) = Vect(JJ)
                Next
            End If
        End If
    End Sub

    Public Sub Calibrate()
        ' do the loop that sorts through the errors to find the best fit without going over the instability
        ' We don't want instability > MaxSensitivity.  We will try to find a stable solution by:
        '   (1) Starting with as many terms as the number of points allows.
        '   (2) If instability>MaxSensitivity, then reduce the number of terms used
        '   (3) Repeat until instability<MaxSensitivity
        ' 
        '    (4) Set offsets = 0.
        '    (5) Find errors
        '    (6) Offsets = +errors
        ' Repeat at (5) until offsets don't change.

        Dim J As Integer
        Dim NumIter As Integer
        Dim DeltaPhiEncOffset As Boolean
        Dim NumPos As Double
        ' If these offsets are the same as the last ones, then everything has converged and you are done
        Dim DeltaPhiEnc As Double
        Dim DeltaThetaEnc As Double
        Dim DeltaNorth As Double
        Dim DeltaWest As Double
        Dim NumEnabled As Integer
        Dim AllConverged As Boolean
        Dim index_end As Integer

        ' Start from zero offsets
        ErrorWest = 0
        ErrorNorth = 0
        ThetaEncOffset = 0
        PhiEncOffset = 0

        ' Count number of points we have
        NumPos = 0
        index_end = Me.NumCalPoints - 1
        For J = 0 To index_end
            If Me.CalPoint(J).Used Then
                NumPos += 1
            End If
        Next J
        ' Find out how many terms to calibrate based on number of points
        ' We get uncertain values if there aren't enough points
        NumEnabled = 2.0 * NumPos
        If NumEnabled > MaxErrorTerms Then
            NumEnabled = MaxErrorTerms
        End If
        SetUsed(NumEnabled)
        ' "UseError" is set to True for the first NumEnabled terms
        ' Now Calibrate and check instability
        AllConverged = False
        While (Not AllConverged) And (NumEnabled > 0)
            ' Find instability
            FindErrors()    ' Include terms 1-NumEnabled after setting up UseError array
            If Me.Instability <= Me.MaxSensitivity Then
                ' we are OK
                AllConverged = True
            Else
                ' Too much instability; reduce NumEnabled if possible
                ' Possible values are:  0, 2, 4, 5, then anything >= 6
                If NumEnabled = 2 Then NumEnabled = 0
                If NumEnabled = 4 Then NumEnabled = 2
                If NumEnabled = 5 Then NumEnabled = 4
                If NumEnabled = 6 Then NumEnabled = 5
                If NumEnabled >= 8 Then NumEnabled = NumEnabled - 2     ' go back 2 pts for odd-even matching
                ' Reset UseError array to have correct number of error terms
                SetUsed(NumEnabled)
                ' Take another pass
            End If
        End While

        ' Now find the offsets
        ' Variables controlling offset loop
        ErrorWest = 0
        ErrorNorth = 0
        ThetaEncOffset = 0
        PhiEncOffset = 0
        DeltaPhiEncOffset = False

        NumIter = 0

        While ((Not DeltaPhiEncOffset) And (NumIter < 200))      ' vibrates on this loop; I don't know why.
            DeltaPhiEnc = Me.PhiEncOffset
            DeltaThetaEnc = Me.ThetaEncOffset
            DeltaNorth = Me.ErrorNorth
            DeltaWest = Me.ErrorWest
            NumIter = NumIter + 1       ' used to time-out the loop in case of a problem
            FindErrors()
            If Me.PhiPosCW Then
                ' For phi pos CW, positive encoder errors reduce phi.
                ' For phi pos CCW, positive encoder errors increase phi
                PhiEncOffset = PhiEncOffset + MountErrors(1)
            Else
                PhiEncOffset = PhiEncOffset - MountErrors(1)
            End If
            If Me.ThetaPosUp Then
                ' For theta pos up, positive encoder errors increase theta.
                ThetaEncOffset = ThetaEncOffset + MountErrors(2)
            Else
                ThetaEncOffset = ThetaEncOffset - MountErrors(2)
            End If
            ErrorNorth = ErrorNorth + MountErrors(3)
            ErrorWest = ErrorWest + MountErrors(4)
            ' Manage the convergence loop
            DeltaPhiEncOffset = ( _
                Math.Max( _
                    Math.Max( _
                        Math.Max( _
                            Math.Abs(DeltaPhiEnc - Me.PhiEncOffset), _
                            Math.Abs(DeltaThetaEnc - Me.ThetaEncOffset)), _
                        Math.Abs(DeltaNorth - Me.ErrorNorth)), _
                    Math.Abs(DeltaWest - Me.ErrorWest))) < 0.000001

        End While
        ' Find the errors with the final offsets
        FindErrors()

    End Sub
    Public Sub SetUsed(ByVal MaxEnable As Integer)
        ' set the used array based on the number of terms
        Dim J As Integer
        For J = 1 To MaxErrorTerms
            Me.UseError(J) = False
        Next
        If MaxEnable >= 1 Then Me.UseError(1) = True
        If MaxEnable >= 2 Then Me.UseError(2) = True
        If MaxEnable >= 3 Then Me.UseError(3) = True
        If MaxEnable >= 4 Then Me.UseError(4) = True
        If Me.Enable(1) And (MaxEnable >= 5) Then Me.UseError(5) = True
        If Me.Enable(2) And (MaxEnable >= 6) Then Me.UseError(6) = True
        For J = 3 To MaxEnables
            If Me.Enable(J) And (MaxEnable >= (2 * J + 2)) Then
                Me.UseError(2 * J + 1) = True
                Me.UseError(2 * J + 2) = True
            End If
        Next J
        Me.NumTerms = 0
        For J = 1 To MaxErrorTerms
            If Me.UseError(J) = True Then Me.NumTerms += 1
        Next J
    End Sub

    Public Function ReadOldCalFile(ByVal FullFileName As String) As Boolean
        ReadOldCalFile = False
        ' if file doesn't exist, use current values; else set new values
        If System.IO.File.Exists(FullFileName) Then
            Try
                Using sr As New System.IO.StreamReader(FullFileName)
                    Dim J As Double
                    sr.ReadLine()                                ' read correction file
                    Me.NumCalPoints = sr.ReadLine               ' Number of calibration points
                    For J = 0 To Me.NumCalPoints - 1
                        sr.ReadLine()                               ' read index
                        sr.ReadLine()                               ' read CalPoint(NumCalPoints).Theta
                        Me.CalPoint(J).Name = sr.ReadLine()                ' read CalPoint(NumCalPoints).Cal
                        sr.ReadLine()                               ' read CalPoint(NumCalPoints).LST
                        Me.CalPoint(J).RA = sr.ReadLine()          ' read CalPoint(NumCalPoints).RARad
                        Me.CalPoint(J).Dec = sr.ReadLine()           ' read CalPoint(NumCalPoints).DecRad
                        sr.ReadLine()                               ' read CalPoint(NumCalPoints).Alt
                        Me.CalPoint(J).ThetaEnc = sr.ReadLine()      ' read CalPoint(NumCalPoints).ThetaEnc
                        Me.CalPoint(J).PhiEnc = sr.ReadLine()        ' read CalPoint(NumCalPoints).PhiEnc
                        sr.ReadLine()                               ' read CalPoint(NumCalPoints).LSTMark
                        Me.CalPoint(J).LSTMark = sr.ReadLine()      ' read CalPoint(NumCalPoints).LST
                        Me.CalPoint(J).JDMark = sr.ReadLine()       ' read CalPoint(NumCalPoints).JD
                        sr.ReadLine()                               ' read CalPoint(NumCalPoints).LSTStr
                        Me.CalPoint(J).TimeStr = sr.ReadLine()      ' read time string
                        Me.CalPoint(J).DateStr = sr.ReadLine()      ' read date string
                        Me.CalPoint(J).Used = True
                    Next J
                    sr.ReadLine()                                  ' read array of enables
                    sr.ReadLine()                                  ' read latitude
                    Me.Latitude = sr.ReadLine()                 ' read latitude
                    sr.ReadLine()                               ' read longitude
                    sr.ReadLine()                               ' read elevation
                    sr.ReadLine()                               ' read EnableRefraction
                    sr.ReadLine()                               ' read Nam1
                    sr.ReadLine()                               ' read Nam2
                    Me.PhiPosCW = sr.ReadLine()                 ' read PhiPosCW
                    sr.ReadLine()                               ' read PhiPosCCW
                    sr.ReadLine()                               ' read ThetaPosUp
                    sr.ReadLine()                               ' read ThetaPosDown
                    Me.ThetaPosUp = sr.ReadLine()               ' read ThetaPosUp
                    sr.ReadLine()                               ' read name1
                    sr.ReadLine()                               ' read name2
                    sr.ReadLine()                               ' read NamAltAz
                    ' Set up Mount from values from file
                    Dim SelectAltAz As Boolean
                    SelectAltAz = sr.ReadLine()                 ' read MountAltAz
                    Dim SelectGEM As Boolean
                    SelectGEM = sr.ReadLine()        ' read MountGEM
                    ' SelectEqFork is calculated
                    If SelectAltAz Then
                        Me.Mount = MountType.AltAz
                    ElseIf SelectGEM Then
                        Me.Mount = MountType.GEM
                    Else
                        Me.Mount = MountType.EqFork
                    End If
                    sr.ReadLine()                               ' read NamGEM
                    sr.ReadLine()                               ' read NamEqFork
                    Me.Temperature = sr.ReadLine()               ' read temperature
                    Me.Pressure = sr.ReadLine()                  ' read pressure
                    For J = 1 To 15
                        Me.Enable(J) = True
                    Next
                    For J = 16 To 22
                        Me.Enable(J) = False
                    Next
                    ' these values are not used by the older program versions, but set them anyway
                    For J = 0 To Me.NumCalPoints - 1
                        Me.CalPoint(J).Used = True
                    Next J

                    Me.ThetaScaleFactor = 1.0
                    Me.PhiScaleFactor = 1.0
                    ReadOldCalFile = True
                End Using

            Catch ex As Exception
                MsgBox("Unable to read the input file: " & ex.Message)
            End Try
        End If
    End Function

    '==============================================================================
    ' POINT ERROR CALCULATIONS
    '==============================================================================
    ''' <summary>
    ''' Useful mostly for graphing, it calculates the error in RA, DEC, distance from star, theta, and phi for each point
    ''' including the effects of the selected errors.
    ''' It also calculates the Max distance error, RMS distance error for the selected points, and the distance error 
    ''' for all points
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CalPointErrors()
        '-----------------------------------------------------------------------------------------------------------------------
        ' This can be used for graphing, or if you want to know exactly what the errors are in each data point.
        '
        ' You can graph the following points vs a particular selected coordinate (usually RA) to display the errors:
        '        CalPointXP.ThetaErrRad       Error of measured point in theta (radians) over the RA range
        '        CalPointXP.PhiErrRad         Error of measured point in phi (radians) over the RA range
        '        CalPointXP.DistErrRad        Distance of measured point from the star (radians) over the RA range
        '        CalPointXP.RAErrRad          Error of measured point in RA (radians) over the RA range
        '        CalPointXP.DecErrRad        Error of measured point in Dec (radians) over the RA range
        ' This is useful for looking at the errors over a small number of points, or small portion of the sky.
        '
        ' You can get CalPointXP.MaxErrorAll, CalPointXP.MaxErrorSelected,
        '     CalPointXP.RMSErrorSelected, and CalPointXP.RMSErrorAll from the GetErrors method.
        '----------------------------------------------------------------------------------------------------------------------
        ' Calculate the error in position of each point in the entire data stream
        ' Get the data, convert it from what the program gives to theta and phi, find the error.  
        Dim ii As Integer
        Dim DecRad As Double, RARad As Double, ThetaEnc As Double, PhiEnc As Double, LST As Double, JD As Double
        Dim Theta As Double, Phi As Double
        Dim Tsign As Integer
        Dim RARadEst As Double, DecRadEst As Double
        Dim ThetaEst As Double, PhiEst As Double
        Dim ThetaEstRad As Double, PhiEstRad As Double
        Dim ThetaErrRad As Double, DeltaPhi As Double
        Dim VectEst As MathLib.Vect3, VectMark As MathLib.Vect3
        Dim DistErrRad As Double, RAErrRad As Double, DecErrRad As Double
        Dim MaxAll As Double
        Dim MaxSelected As Double, RMSAllSq As Double, RMSSelectedSq As Double


        NumPointsUsed = 0
        Dim loop_end As Integer = Me.NumCalPoints - 1
        For ii = 0 To loop_end
            ' find the Cal values
            RARad = Me.CalPoint(ii).RA
            DecRad = Me.CalPoint(ii).Dec
            LST = Me.CalPoint(ii).LSTMark
            JD = Me.CalPoint(ii).JDMark
            ThetaEnc = Me.CalPoint(ii).ThetaEnc
            PhiEnc = Me.CalPoint(ii).PhiEnc

            EnctoThetaPhi(ThetaEnc, PhiEnc, Theta, Phi)
            DeSpin(Theta, Phi)
            Me.CalPoint(ii).Theta = Theta
            Me.CalPoint(ii).Phi = Phi

            ' find the sky vector of the star
            VectEst = ACT.J2000toX(RARad, DecRad, LST, JD, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)

            ' Find the Zenith distance and azimuth of this point from the data
            ACT.XtoThetaPhi(VectEst, 1, Me.CalPoint(ii).ZenithDist, Me.CalPoint(ii).Azimuth)

            ' Now get the values predicted by the encoder readings:
            VectEst = XtoT(VectEst)     ' convert star data point to rotated coords
            VectMark = EnctoTwithErrors(ThetaEnc, PhiEnc)       ' find the point given the encoder readings

            ' set tsign correctly
            If Me.CalPoint(ii).Theta < 0.0 Then
                Tsign = -1
            Else
                Tsign = 1
            End If

            J2000toEnc(LST, JD, RARad, DecRad, Tsign, ThetaEst, PhiEst)     ' Find enc values for RA, Dec

            ' convert to theta and phi to find the errors
            EnctoThetaPhi(ThetaEst, PhiEst, ThetaEstRad, PhiEstRad)
            EnctoThetaPhi(ThetaEnc, PhiEnc, Theta, Phi)
            DeSpin(ThetaEstRad, PhiEstRad)
            DeSpin(Theta, Phi)
            DeltaPhi = PhiEstRad - Phi
            If DeltaPhi > Math.PI Then DeltaPhi = DeltaPhi - 2.0# * Math.PI
            If DeltaPhi < -Math.PI Then DeltaPhi = DeltaPhi + 2.0# * Math.PI
            ThetaErrRad = ThetaEstRad - Theta

            Me.CalPoint(ii).ThetaErrRad = ThetaErrRad       ' approximate
            Me.CalPoint(ii).PhiErrRad = Math.Abs(Math.Sin(Me.CalPoint(ii).Theta)) * DeltaPhi
            DistErrRad = Math.Sqrt((VectEst.X - VectMark.X) ^ 2 + (VectEst.Y - VectMark.Y) ^ 2 + (VectEst.Z - VectMark.Z) ^ 2)
            Me.CalPoint(ii).DistErrRad = DistErrRad
            ' now find the RA, Dec error
            EnctoJ2000(LST, JD, ThetaEnc, PhiEnc, RARadEst, DecRadEst)
            RAErrRad = (RARadEst - RARad) * Math.Cos(DecRad)
            DecErrRad = (DecRadEst - DecRad)
            Me.CalPoint(ii).RAErrRad = RAErrRad
            Me.CalPoint(ii).DecErrRad = DecErrRad

            ' compute total error over all points, and the maximum display distance error
            If DistErrRad > MaxAll Then MaxAll = DistErrRad
            RMSAllSq = RMSAllSq + DistErrRad ^ 2.0

            If Me.CalPoint(ii).Used Then
                ' compute selected max error
                If DistErrRad > MaxSelected Then
                    MaxSelected = DistErrRad
                End If
                RMSSelectedSq = RMSSelectedSq + DistErrRad ^ 2.0        ' Selected RMS sq
                Me.NumPointsUsed += 1
            End If
        Next ii

        ' Selected error
        If NumPointsUsed > 0 Then
            RMSSelectedSq = Math.Sqrt(RMSSelectedSq / NumPointsUsed)    ' Selected RMS
        End If
        If Me.NumCalPoints > 0 Then
            RMSAllSq = Math.Sqrt(RMSAllSq / Me.NumCalPoints)            ' All RMS
        End If
        Me.RMSErrorSelected = RMSSelectedSq
        Me.RMSErrorAll = RMSAllSq
        Me.MaxErrorSelected = MaxSelected
        Me.MaxErrorAll = MaxAll

    End Sub

    Private Sub DeSpin(ByRef Theta As Double, ByRef Phi As Double)
        ' Brings phi into 0..2pi and theta into -pi..pi
        If Phi < 0.0 Then Phi = Phi + (2.0# * Math.PI)
        If Phi >= 2.0# * Math.PI Then Phi = Phi - (2.0# * Math.PI)
        If Theta <= -Math.PI Then Theta = Theta + (2.0# * Math.PI)
        If Theta > Math.PI Then Theta = Theta - (2.0# * Math.PI)
    End Sub

    '==============================================================================
    ' INDIVIDUAL POINTS
    '==============================================================================
    Public Sub AddCalPoint(ByVal PhiEnc As Double, ByVal ThetaEnc As Double, ByVal RA2000 As Double, ByVal Dec2000 As Double, ByVal LST As Double, ByVal JD As Double)
        If Not (Me.NumCalPoints >= 1000) Then
            Me.CalPoint(Me.NumCalPoints).Used = True
            Me.CalPoint(Me.NumCalPoints).PhiEnc = PhiEnc
            Me.CalPoint(Me.NumCalPoints).ThetaEnc = ThetaEnc
            Me.CalPoint(Me.NumCalPoints).RA = RA2000
            Me.CalPoint(Me.NumCalPoints).Dec = Dec2000
            Me.CalPoint(Me.NumCalPoints).LSTMark = LST
            Me.CalPoint(Me.NumCalPoints).JDMark = JD
            Me.NumCalPoints += 1
            Calibrate()
        End If
    End Sub
    Public Sub GetCalPoint(ByVal Index As Integer, ByRef PhiEnc As Double, ByRef ThetaEnc As Double, ByRef RA As Double, ByRef Dec As Double, ByRef LST As Double, ByRef JD As Double, ByRef Used As Boolean)
        If (Index >= 0) And (Index < Me.NumCalPoints) Then
            PhiEnc = Me.CalPoint(Index).PhiEnc
            ThetaEnc = Me.CalPoint(Index).ThetaEnc
            RA = Me.CalPoint(Index).RA
            Dec = Me.CalPoint(Index).Dec
            LST = Me.CalPoint(Index).LSTMark
            Used = Me.CalPoint(Index).Used
            JD = Me.CalPoint(Index).JDMark
        End If
    End Sub
    Public Sub GetCalPointErrors(ByVal Index As Integer, ByRef DistErr As Double, ByRef RAErr As Double, ByRef DecErr As Double, ByRef ThetaErr As Double, ByRef PhiErr As Double)
        '------------------------------------------------------------------
        ' only runs if there are data points
        ' Get Display Values
        ' Run CalPointErrors() before calling this method
        ' GetCalPointErrors(i, DistErr, RAErr, DecErr, ThetaErr, PhiErr) to get the distance errors, etc
        '------------------------------------------------------------------
        If (Index >= 0) And (Index < Me.NumCalPoints) Then
            DistErr = Me.CalPoint(Index).DistErrRad
            RAErr = Me.CalPoint(Index).RAErrRad
            DecErr = Me.CalPoint(Index).DecErrRad
            ThetaErr = Me.CalPoint(Index).ThetaErrRad
            PhiErr = Me.CalPoint(Index).PhiErrRad

        End If
    End Sub

    Public Sub SyncEncoders(ByVal PhiEnc As Double, ByVal ThetaEnc As Double, ByVal RA2000 As Double, ByVal Dec2000 As Double, ByVal LST As Double, ByVal JD As Double, ByVal Tsign As Integer)
        ' If the encoder values ThetaEnc, PhiEnc are at the star given J2000 position RA2000, Dec2000,
        ' then set the encoder offsets so that the encoder values will show the star is at RA2000, Dec2000.
        Dim ThetaEncStar As Double, PhiEncStar As Double
        J2000toEnc(LST, JD, RA2000, Dec2000, Tsign, ThetaEncStar, PhiEncStar)
        Me.PhiEncOffset = Me.PhiEncOffset + PhiEnc - PhiEncStar
        Me.ThetaEncOffset = Me.ThetaEncOffset + ThetaEnc - ThetaEncStar
    End Sub
    Public Sub RemoveCalPoint(ByVal Index As Integer)
        '------------------------------------------------------------------
        ' only runs if there are data points
        ' Remove Calibration Point
        ' RemoveCalPoint(i)
        '------------------------------------------------------------------
        Dim i As Long
        If (Index >= 0) And (Index < Me.NumCalPoints) Then
            For i = Index To Me.NumCalPoints - 2
                Me.CalPoint(i) = Me.CalPoint(i + 1)
            Next
            Me.NumCalPoints -= 1
        End If
        Calibrate()
    End Sub

    '==============================================================================
    ' TRACKING SOLUTIONS
    '==============================================================================

    ''' <summary>
    ''' Returns the encoder rates you should use to track the star.
    ''' Estimates the rate from the encoder positions of the star 0.1 second before
    ''' and 0.1 second after the given time.
    ''' </summary>
    ''' <param name="LSTRad"></param>
    ''' <param name="JD"></param>
    ''' <param name="RARadApp"></param>
    ''' <param name="DecRadApp"></param>
    ''' <param name="Tsign"></param>
    ''' <param name="ThetaEncRate"></param>
    ''' <param name="PhiEncRate"></param>
    ''' <remarks></remarks>
    Public Sub GetTrackingRates(ByVal LSTRad As Double, ByVal JD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByVal Tsign As Integer, ByRef ThetaEncRate As Double, ByRef PhiEncRate As Double)
        Dim ThetaEnc1 As Double, PhiEnc1 As Double, ThetaEnc2 As Double, PhiEnc2 As Double


        Dim LST1 As Double, LST2 As Double
        Dim DeltaLST As Double = 7.2921158454833295E-06 ' sidereal angle (radians) covered in 0.1 second
        ' find the LST 0.1 sec before and after the given LST
        LST1 = LSTRad - DeltaLST
        LST2 = LSTRad + DeltaLST
        ApparentToEnc(LST1, JD, RARadApp, DecRadApp, Tsign, ThetaEnc1, PhiEnc1)
        ApparentToEnc(LST2, JD, RARadApp, DecRadApp, Tsign, ThetaEnc2, PhiEnc2)

        ThetaEncRate = (ThetaEnc2 - ThetaEnc1)
        If ThetaEncRate > Math.PI Then ThetaEncRate = ThetaEncRate - 2.0# * Math.PI
        If ThetaEncRate < -Math.PI Then ThetaEncRate = ThetaEncRate + 2.0# * Math.PI
        PhiEncRate = (PhiEnc2 - PhiEnc1)
        If PhiEncRate > Math.PI Then PhiEncRate = PhiEncRate - 2.0# * Math.PI
        If PhiEncRate < -Math.PI Then PhiEncRate = PhiEncRate + 2.0# * Math.PI

        ' convert to radians per second: the two positions are 0.2 seconds apart
        ThetaEncRate = ThetaEncRate / 0.2
        PhiEncRate = PhiEncRate / 0.2


    End Sub

    ''' <summary>
    ''' Returns the change in encoder values needed to move from the star at RA, Dec
    ''' to the position offset by dRA, dDec.
    ''' </summary>
    ''' <param name="LSTRad"></param>
    ''' <param name="JD"></param>
    ''' <param name="RARadApp"></param>
    ''' <param name="DecRadApp"></param>
    ''' <param name="Tsign"></param>
    ''' <param name="dRA"></param>
    ''' <param name="dDec"></param>
    ''' <param name="dThetaEnc"></param>
    ''' <param name="dPhiEnc"></param>
    ''' <remarks></remarks>
    Public Sub GetGuideError(ByVal LSTRad As Double, ByVal JD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByVal Tsign As Integer, ByVal dRA As Double, ByVal dDec As Double, ByRef dThetaEnc As Double, ByRef dPhiEnc As Double)
        ' this represents the guide error in theta, phi to get back on source
        Dim ThetaEnc As Double, PhiEnc As Double
        ApparentToEnc(LSTRad, JD, RARadApp, DecRadApp, Tsign, ThetaEnc, PhiEnc)
        Dim ThetaEnc2 As Double, PhiEnc2 As Double
        ApparentToEnc(LSTRad, JD, RARadApp + dRA, DecRadApp + dDec, Tsign, ThetaEnc2, PhiEnc2)
        dThetaEnc = ThetaEnc2 - ThetaEnc
        dPhiEnc = PhiEnc2 - PhiEnc
    End Sub


    Public Sub GetJacobian(ByVal LSTRad As Double, ByVal JD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByVal Tsign As Integer, ByRef dThetaEnc_dDec As Double, ByRef dThetaEnc_dRA As Double, ByRef dPhiEnc_dDec As Double, ByRef dPhiEnc_dRA As Double)

        Dim ThetaEnc As Double, PhiEnc As Double
        Dim ThetaEnc_delta As Double, PhiEnc_delta As Double
        Dim dRA As Double, dDec As Double
        dRA = 0.00001
        dDec = 0.00001
        ApparentToEnc(LSTRad, JD, RARadApp, DecRadApp, Tsign, ThetaEnc, PhiEnc)
        ApparentToEnc(LSTRad, JD, RARadApp, DecRadApp + dDec, Tsign, ThetaEnc_delta, PhiEnc_delta)
        dThetaEnc_dDec = (ThetaEnc_delta - ThetaEnc) / dDec
        dPhiEnc_dDec = (PhiEnc_delta - PhiEnc) / dDec
        ApparentToEnc(LSTRad, JD, RARadApp + dRA, DecRadApp, Tsign, ThetaEnc_delta, PhiEnc_delta)
        dThetaEnc_dRA = (ThetaEnc_delta - ThetaEnc) / dRA
        dPhiEnc_dRA = (PhiEnc_delta - PhiEnc) / dRA
    End Sub

    Public Function GetFieldAngle(ByVal LSTRad As Double, ByVal JD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByVal Tsign As Integer) As Double
        ' returns the angle about the vector to the star between the direction the star
        ' moves across the sky and the direction the mount moves for a small theta encoder change
        Dim LSTRadEst As Double
        Dim Delta_time As Double
        Dim Delta_enc As Double
        Dim StarVect As MathLib.Vect3
        Dim StarVect1 As MathLib.Vect3, StarVect2 As MathLib.Vect3
        Dim DiffVectEst As MathLib.Vect3
        Dim YNomVect As MathLib.Vect3       ' vector perpendicular to the star and to its motion
        Dim ThetaEnc1 As Double, PhiEnc1 As Double
        Dim AngleRad As Double
        Dim DiffVect1 As MathLib.Vect3, DiffVect2 As MathLib.Vect3, DiffVectEnc As MathLib.Vect3
        Dim CosAngle As Double
        StarVect = ACT.ApparentToX(RARadApp, DecRadApp, LSTRad, JD, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)
        Delta_time = 7.2921158454833295E-06  ' sidereal angle (radians) covered in 0.1 second

        ' star position a moment before
        LSTRadEst = LSTRad - Delta_time
        StarVect1 = ACT.ApparentToX(RARadApp, DecRadApp, LSTRadEst, JD, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)

        ' star position a moment after
        LSTRadEst = LSTRad + Delta_time
        StarVect2 = ACT.ApparentToX(RARadApp, DecRadApp, LSTRadEst, JD, Me.Latitude, Me.EnableRefraction, Me.Temperature, Me.Pressure)

        ' direction of the star's motion
        DiffVectEst = MathLib.Subtract(StarVect2, StarVect1)
        MathLib.Normalize(DiffVectEst)
        ' Make y vector perpendicular to the star and to its motion
        YNomVect = MathLib.Vect3Cross(DiffVectEst, StarVect)
        ApparentToEnc(LSTRad, JD, RARadApp, DecRadApp, Tsign, ThetaEnc1, PhiEnc1)

        ' direction of the mount's motion for a small theta encoder change
        Delta_enc = 6.283185307179587E-06
        DiffVect1 = EnctoTwithErrors(ThetaEnc1 - Delta_enc, PhiEnc1)
        DiffVect1 = TtoX(DiffVect1)
        DiffVect2 = EnctoTwithErrors(ThetaEnc1 + Delta_enc, PhiEnc1)
        DiffVect2 = TtoX(DiffVect2)
        DiffVectEnc = MathLib.Subtract(DiffVect2, DiffVect1)
        MathLib.Normalize(DiffVectEnc)
        CosAngle = MathLib.Dot(DiffVectEnc, YNomVect)
        AngleRad = Math.Atan2(MathLib.Dot(StarVect, MathLib.Vect3Cross(DiffVectEnc, YNomVect)), CosAngle)
        GetFieldAngle = AngleRad

    End Function
    ''' <summary>
    ''' Provides an estimate of the field rotation rate, in radians per second, 
    ''' to command when rotating the camera to track the field rotation.
    ''' The rate is found from the field angle 0.1 second before and 0.1 second after the given time.
    ''' </summary>
    ''' <param name="LSTRad"></param>
    ''' <param name="JD"></param>
    ''' <param name="RARadApp"></param>
    ''' <param name="DecRadApp"></param>
    ''' <param name="Tsign"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFieldAngleRate(ByVal LSTRad As Double, ByVal JD As Double, ByVal RARadApp As Double, ByVal DecRadApp As Double, ByVal Tsign As Integer) As Double
        ' returns radians/second

        Dim AngleRad As Double, RADianRate As Double
        Dim LSTRad1 As Double, LSTRad2 As Double
        Dim Delta_time As Double
        Delta_time = 7.2921158454833295E-06 ' sidereal angle (radians) covered in 0.1 second
        LSTRad1 = LSTRad - Delta_time
        LSTRad2 = LSTRad + Delta_time

        Dim angle2 As Double
        AngleRad = GetFieldAngle(LSTRad1, JD, RARadApp, DecRadApp, Tsign)
        angle2 = GetFieldAngle(LSTRad2, JD, RARadApp, DecRadApp, Tsign)
        RADianRate = angle2 - AngleRad
        If RADianRate > Math.PI Then RADianRate = RADianRate - 2.0# * Math.PI
        If RADianRate < -Math.PI Then RADianRate = RADianRate + 2.0# * Math.PI
        RADianRate = RADianRate / 0.2   ' the two angles are 0.2 seconds apart
        GetFieldAngleRate = RADianRate

    End Function


    '==============================================================================
    ' SPECIAL FUNCTIONS
    '==============================================================================
    Public Sub DisableAllTerms()
        Dim J As Integer
        For J = 3 To MaxEnables
            Enable(J) = False
        Next J
    End Sub

    Public Sub EnableAllTerms()
        Dim J As Integer
        For J = 3 To MaxEnables
            Enable(J) = True
        Next J
    End Sub

    Public Sub EnableTermsForEquatorial()
        Dim J As Integer
        For J = 1 To MaxEnables
            Enable(J) = True
        Next J
        Enable(19) = False
        Enable(20) = False
        Enable(21) = False
        Enable(22) = False
        Enable(15) = False
        Enable(16) = False
        Enable(17) = False
        Enable(18) = False
    End Sub

    Public Sub EnableTermsForAltAz()
        Dim J As Integer
        For J = 1 To MaxEnables
            Enable(J) = False
        Next J
        Enable(1) = True
        Enable(2) = True
        Enable(3) = True
        Enable(4) = True
        Enable(5) = True
        Enable(10) = True
        Enable(14) = True
        Enable(11) = True
        Enable(15) = True
    End Sub

    ''' <summary>
    ''' Returns the maximum and RMS distance errors (radians) between the stars and the measured points,
    ''' over the selected points and over all points, as found by CalPointErrors().
    ''' </summary>
    ''' <param name="MaxErrSel"></param>
    ''' <param name="RMSErrSel"></param>
    ''' <param name="MaxErrAll"></param>
    ''' <param name="RMSErrAll"></param>
    ''' <remarks></remarks>
    Public Sub GetErrors(ByRef MaxErrSel As Double, ByRef RMSErrSel As Double, ByRef MaxErrAll As Double, ByRef RMSErrAll As Double)
        ' Note that if all points are selected, MaxErrAll = MaxErrSel
        MaxErrSel = Me.MaxErrorSelected
        RMSErrSel = Me.RMSErrorSelected
        MaxErrAll = Me.MaxErrorAll
        RMSErrAll = Me.RMSErrorAll
    End Sub

    '==============================================================================
    ' Save and read calibration
    '==============================================================================
    Public Sub SaveCalibration(ByVal FullFileName As String)
        ''''''''''''''''''''''''''''''''
        ' SaveCalibration
        ' This saves the current calibration errors onto disk.
        ''''''''''''''''''''''''''''''''

        ' Write the cal data to disk

        Dim Bin As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim Mem As System.IO.MemoryStream

        ReDim strSave.Enable(100)
        ReDim strSave.CalPoint(1000)
        ReDim strSave.UseError(100)
        ReDim strSave.MountErrors(100)

        ' Fill the object (strSave) with the class data
        strSave.ErrorNorth = Me.ErrorNorth
        strSave.ErrorWest = Me.ErrorWest
        strSave.PhiEncOffset = Me.PhiEncOffset
        strSave.ThetaEncOffset = Me.ThetaEncOffset
        strSave.Latitude = Me.Latitude
        strSave.Longitude = Me.Longitude
        strSave.Mount = Me.Mount
        strSave.PhiScaleFactor = Me.PhiScaleFactor
        strSave.ThetaScaleFactor = Me.ThetaScaleFactor
        strSave.PhiPosCW = Me.PhiPosCW
        strSave.ThetaPosUp = Me.ThetaPosUp
        strSave.UseError = Me.UseError
        strSave.MountErrors = Me.MountErrors
        strSave.EnableRefraction = Me.EnableRefraction
        strSave.Temperature = Me.Temperature
        strSave.Pressure = Me.Pressure

        ' calibration data
        strSave.CalPoint = Me.CalPoint
        strSave.NumCalPoints = Me.NumCalPoints             ' Number of points used in calibration
        strSave.MaxSensitivity = Me.MaxSensitivity
        strSave.Enable = Me.Enable

        ' Serialize strSave to a memory stream
        Bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Mem = New System.IO.MemoryStream()
        Bin.Serialize(Mem, strSave)

        ' Finally, write the in-memory buffer to a file to save it.
        My.Computer.FileSystem.WriteAllBytes(FullFileName, Mem.GetBuffer(), False)

    End Sub

    Public Sub ReadCalibration(ByVal FullFileName As String)
        ReDim strSave.Enable(100)
        ReDim strSave.CalPoint(1000)
        ReDim strSave.UseError(100)
        ReDim strSave.MountErrors(100)
        If System.IO.File.Exists(FullFileName) Then

            Try
                Dim Bin As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim Buffer() As Byte

                Bin = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                Bin.Binder = New CalibrationBinder()

                Buffer = My.Computer.FileSystem.ReadAllBytes(FullFileName)
                strSave = Bin.Deserialize(New System.IO.MemoryStream(Buffer))

                ' Load the object (strSave) into the class data
                Me.ErrorNorth = strSave.ErrorNorth
                Me.ErrorWest = strSave.ErrorWest
                Me.PhiEncOffset = strSave.PhiEncOffset
                Me.ThetaEncOffset = strSave.ThetaEncOffset
                Me.Latitude = strSave.Latitude
                Me.Longitude = strSave.Longitude
                Me.Mount = strSave.Mount
                Me.PhiScaleFactor = strSave.PhiScaleFactor
                Me.ThetaScaleFactor = strSave.ThetaScaleFactor
                Me.PhiPosCW = strSave.PhiPosCW
                Me.ThetaPosUp = strSave.ThetaPosUp
                Me.UseError = strSave.UseError
                Me.MountErrors = strSave.MountErrors
                Me.EnableRefraction = strSave.EnableRefraction
                Me.Temperature = strSave.Temperature
                Me.Pressure = strSave.Pressure
                Me.CalPoint = strSave.CalPoint             ' record of calibration points
                Me.NumCalPoints = strSave.NumCalPoints            ' Number of points used in calibration
                Me.MaxSensitivity = strSave.MaxSensitivity
                Me.Enable = strSave.Enable

                ' get rid of instability if terms changed since last calibration
                Calibrate()

            Catch ex As Exception
                MsgBox("Unable to read the calibration file")
            End Try
        End If
    End Sub

    Public Shared Function ReadHorizonFile(ByVal FullFileName As String, ByRef Horizon As HorizonType) As Boolean
        '==========================================================================================
        ' Reads the horizon file
        '==========================================================================================
        Dim JJ As Integer
        Dim Seps(0) As String, Fields() As String, IndividualLine As String, FileText As System.IO.StreamReader
        Dim Az(1000) As Double, El(1000) As Double
        ReadHorizonFile = False
        Seps(0) = ","
        If System.IO.File.Exists(FullFileName) Then
            FileText = My.Computer.FileSystem.OpenTextFileReader(FullFileName)
            Do
                IndividualLine = FileText.ReadLine
                If Not IsNothing(IndividualLine) Then
                    ' Parse it into azimuth and elevation values
                    Fields = IndividualLine.Split(Seps, System.StringSplitOptions.None)
                    If Fields.GetLength(0) < 2 Then
                        ReadHorizonFile = False
                        FileText.Close()
                        Exit Function
                    End If
                    If IsNumeric(Fields(0)) Then
                        Az(JJ) = Fields(0)
                    Else
                        ReadHorizonFile = False
                        FileText.Close()
                        Exit Function
                    End If
                    If IsNumeric(Fields(1)) Then
                        El(JJ) = Fields(1)
                    Else
                        ReadHorizonFile = False
                        FileText.Close()
                        Exit Function
                    End If
                    JJ = JJ + 1
                End If
            Loop Until IndividualLine Is Nothing

            FileText.Close()
        End If
        ' Copy to the horizon
        ReDim Horizon.Az(JJ)
        ReDim Horizon.El(JJ)
        Horizon.N = JJ
        For ii As Integer = 0 To JJ - 1
            Horizon.Az(ii) = Az(ii)
            Horizon.El(ii) = El(ii)
        Next ii
        ReadHorizonFile = True
    End Function
    Public Shared Sub InterpolateHorizon(ByRef Horizon As HorizonType, ByRef ElArray() As Double)
        Dim Az1 As Double, El1 As Double, Az2 As Double, AzMin As Integer, AzMax As Integer, ElVal As Double, El2 As Double
        Dim ii As Integer
        ReDim ElArray(360)
        If Horizon.N = 0 Then
            For ii = 0 To 360
                ElArray(ii) = 0.0#
            Next ii
            Exit Sub
        End If
        If Horizon.N = 1 Then
            For ii = 0 To 360
                ElArray(ii) = Horizon.El(0)
            Next ii
            Exit Sub
        End If
        ' Interpolate to get the rest of the points
        For ii = 0 To Horizon.N - 1
            ' Get first value
            Az1 = Horizon.Az(ii)
            El1 = Horizon.El(ii)
            AzMin = Math.Ceiling(Az1)
            If ii < (Horizon.N - 1) Then
                Az2 = Horizon.Az(ii + 1)
                AzMax = Math.Floor(Az2)
                El2 = Horizon.El(ii + 1)
                For jj As Integer = AzMin To AzMax
                    If Az2 > Az1 Then
                        ElArray(jj) = El1 + (El2 - El1) * (jj - Az1) / (Az2 - Az1)
                    Else
                        ElArray(jj) = (El1 + El2) / 2.0#
                    End If
                Next jj
            Else
                Az2 = Horizon.Az(0) + 360.0
                AzMax = Math.Floor(Az2)
                El2 = Horizon.El(0)
                For jj As Integer = AzMin To AzMax
                    If Az2 > Az1 Then
                        ElVal = El1 + (El2 - El1) * (jj - Az1) / (Az2 - Az1)
                    Else
                        ElVal = (El1 + El2) / 2.0#
                    End If
                    If jj <= 360 Then
                        ElArray(jj) = ElVal
                    Else
                        ElArray(jj - 360) = ElVal
                    End If
                    If jj = 360 Then ElArray(0) = ElVal
                Next jj
            End If
        Next ii
    End Sub
    Public Shared Sub GenerateCalPoints(ByRef Horizon As HorizonType, ByVal NumCal As Integer)
        '=========================================================================================
        ' Uses points sorted in a distance array, to generate datapoints that are far apart
        '=========================================================================================
        Dim Dist As Double, MinDist As Double, Index1 As Integer, Index2 As Integer, bValid As Boolean
        Dim Num As Integer, j As Integer, X As Double, Y As Double, Z As Double
        Dim Phi As Double, Theta As Double, xy As Double, nn As Integer
        Dim Az As Double, Horiz(360) As Double

        ' First cut all the marks above the horizon
        InterpolateHorizon(Horizon, Horiz)
        For ii As Integer = 0 To NumPoints - 1
            ' Get X, Y, Z of the point
            X = PointsOnSphere(ii).X
            Y = PointsOnSphere(ii).Y
            Z = PointsOnSphere(ii).Z
            xy = Math.Sqrt(X ^ 2.0 + Y ^ 2.0)
            Phi = Math.Atan2(xy, Z)
            Theta = MathLib.RadToDeg(Math.Atan2(Z, xy))
            Az = MathLib.RadToDeg(Math.Atan2(Y, X))
            If Az < 0.0 Then Az = Az + 360.0
            nn = CInt(Az)
            If nn = 360 Then nn = 0

            ' Remove from calibration if:
            '      1. It's within 2 degrees of the horizon, or below it
            '      2. It's above 75 degrees
            '      3. It's within 5 degrees of azimuth 0 or 180 degrees
            If Theta < Horiz(nn) + 2.0 Then Removed(ii) = True
            If Theta > 75.0 Then Removed(ii) = True
            If Math.Abs(Az) < 5.0 Then Removed(ii) = True
            If Math.Abs(Az - 180.0) < 5.0 Then Removed(ii) = True
            If Math.Abs(Az - 360.0) < 5.0 Then Removed(ii) = True
        Next
        ' Now mark the ones that are too close to others
        ' Actually count the ones that aren't removed first
        For ii As Integer = 0 To NumPoints - 1
            If Not Removed(ii) Then Num = Num + 1
        Next
        Do While Num > NumCal And j < NumDistArray
            bValid = False
            Do While Not bValid
                Index1 = DistArray(j).Index1
                Index2 = DistArray(j).Index2
                Dist = DistArray(j).Dist
                If Not Removed(Index1) And Not Removed(Index2) Then
                    Removed(Index1) = True
                    bValid = True
                    Num = Num - 1
                End If
                j = j + 1
            Loop
        Loop

        For ii As Integer = 0 To NumPoints - 1
            If Not Removed(ii) Then
                ' Get X, Y, Z of the point
                X = PointsOnSphere(ii).X
                Y = PointsOnSphere(ii).Y
                Z = PointsOnSphere(ii).Z
                xy = Math.Sqrt(X ^ 2.0 + Y ^ 2.0)
                Phi = Math.Atan2(xy, Z)
                Theta = MathLib.RadToDeg(Math.Atan2(Z, xy))
            End If
        Next
        MinDist = 1.0E+30
        For ii As Integer = 0 To NumPoints - 1
            If Not Removed(ii) Then
                For jj As Integer = 0 To NumPoints - 1
                    If Not Removed(jj) AndAlso jj <> ii Then
                        Dist = MathLib.Vect3Dist(PointsOnSphere(ii), PointsOnSphere(jj))
                        MinDist = Math.Min(MinDist, Dist)
                    End If
                Next
            End If
        Next
    End Sub
    Public Shared Sub SortDistArray()
        Dim gap As Long, ii As Long, jj As Long, Temp As DistType

        gap = (NumDistArray - 1) \ 2
        Do While gap <> 0            ' loop until gap = 0
            For ii = gap To (NumDistArray - 1)
                jj = ii - gap
                If DistArray(jj).Dist > DistArray(ii).Dist Then
                    Temp = DistArray(jj)
                    DistArray(jj) = DistArray(ii)
                    DistArray(ii) = Temp
                    ' with a gap of 1, step back to recheck the swapped element
                    If gap = 1 AndAlso jj > 0 Then ii = jj - 1
                End If
            Next
            gap = Int(gap / 1.3)
        Loop
    End Sub
    Public Shared Sub MakeDistanceArray()
        Dim ii As Integer, jj As Integer, iii As Integer
        ReDim DistArray(NumPoints * (NumPoints - 1) \ 2)
        For ii = 1 To NumPoints - 1
            For jj = 0 To ii - 1
                DistArray(iii).Dist = MathLib.Vect3Dist(PointsOnSphere(ii), PointsOnSphere(jj))
                DistArray(iii).Index1 = ii
                DistArray(iii).Index2 = jj
                iii = iii + 1
            Next
        Next
        NumDistArray = iii
    End Sub
    Public Shared Sub RemovePointsBelowElevation(ByVal Elevation As Double)
        '==========================================================================================
        ' Removes the points below the given elevation
        '==========================================================================================
        Dim Z As Double, iii As Integer

        Z = Math.Sin(MathLib.DegToRad(Elevation))

        For ii As Integer = 0 To NumPoints - 1
            If PointsOnSphere(ii).Z >= Z Then
                PointsOnSphere(iii) = PointsOnSphere(ii)
                iii = iii + 1
            End If
        Next
        NumPoints = iii
    End Sub
    Public Shared Sub ReadPoints(ByVal FullFileName As String)
        '==========================================================================================
        ' Reads in the points
        '==========================================================================================
        Dim ii As Integer
        Dim Seps(0) As String, Fields() As String, IndividualLine As String, FileText As System.IO.StreamReader
        Dim TempPoints(5000) As MathLib.Vect3
        Seps(0) = ","
        FileText = My.Computer.FileSystem.OpenTextFileReader(FullFileName)
        Try
        Do
            IndividualLine = FileText.ReadLine
            If Not IsNothing(IndividualLine) Then
                ' Parse it into X, Y, Z values
                Fields = IndividualLine.Split(Seps, System.StringSplitOptions.None)
                TempPoints(ii).X = CDbl(Fields(0))
                TempPoints(ii).Y = CDbl(Fields(1))
                TempPoints(ii).Z = CDbl(Fields(2))
                ii = ii + 1
            End If
        Loop Until IndividualLine Is Nothing
        Finally
            FileText.Close()
        End Try

        NumPoints = ii

        ReDim PointsOnSphere(NumPoints)
        ReDim Removed(NumPoints)

        For ii = 0 To NumPoints - 1
            PointsOnSphere(ii) = TempPoints(ii)
        Next ii
    End Sub
    Public Shared Sub MakeCalPoints(ByVal ElevationLimit As Double, ByVal NumCalPoints As Integer)
        ReadPoints(Folder & "\Points.dat")
        RemovePointsBelowElevation(ElevationLimit)
        MakeDistanceArray()
        SortDistArray()
        GenerateCalPoints(Horizon, NumCalPoints)
    End Sub

End Class
