Partial Public Class MatchLib

#Region "Public Types"


    ''' <summary>
    ''' This is a value type, so changing a copy taken from Plate(i) leaves the array element
    ''' unchanged; write it back or assign through the index.
    ''' </summary>
    Public Structure StarStatsType
        Dim Total As Double 'Total counts within aperture
        Dim MagEstimate As Double 'Instrumental magnitude estimate
        Dim UC4Mag As Double
        Dim Sx As Double
        Dim Sy As Double
        Dim Sx2 As Double 'Star sum to x^2
        Dim Sy2 As Double
        Dim Sxy As Double 'Star sum to xy term
        Dim RMS As Double 'Root Mean Square error 
        Dim R2x As Double 'X center of mass estimate
        Dim R2y As Double 'Y center of mass estimate
        Dim N As Double 'Number of pixels in aperture
        Dim Xcen As Double 'X center of aperture
        Dim Ycen As Double 'Y center of aperture
        Dim Max As Double 'Maximum brightness in the star area
        Dim SNR As Double 'Signal to noise ratio from the magnitude and the BG noise .
        Dim XcenAp As Double
        Dim YcenAp As Double
        Dim U2 As Double 'Eigen value 2.   This is the real X direction.
        Dim V2 As Double 'Eigen value 2.  This is the real y direction
        Dim Theta As Double ' Angle from of eigenvaluve to x axis.
        Dim AR As Double 'Ratio of Value 1 eigen vector to Value 2 eigen vector.
        Dim X2 As Double 'X second moment
        Dim Y2 As Double 'Y second moment
        Dim Xy As Double 'XY second moment
        Dim BGAve As Double 'Average background (estimate)
        Dim BGSig As Double 'Sigma of background
        Dim FWHMGauss As Double 'Gaussian sigma FWHM
        Dim FWHMmoff As Double
        Dim Remove As Boolean
        Dim SeqNum As Integer
        Dim Mag As Double 'Mag of star
        Dim RARad As Double ' R.A. in radians
        Dim DecRad As Double 'Dec in Radians
        Dim UsedInMatch As Boolean
    End Structure

    ' Basic Plate Record
    Public Structure PlateListType
        ''' <summary>
        ''' Array fields in a Structure start as Nothing, so Plate and MatchMember must be allocated
        ''' before they are indexed.
        ''' </summary>
        Dim Plate() As StarStatsType
        Dim NumPlate As Integer 'Num stars in file   
        'These will not change for any given image/NORRELIX system
        Dim Px As Integer 'X Pixel Dimension
        Dim Py As Integer 'Y Pixel Dimension
        'These parameters are derived
        Dim AveBG As Double 'Average Background in ADU. Note: Changed to full aperture
        Dim RelFlux As Double 'RelFlux
        Dim MatchMember() As MatchLib.MatchMemberType
        Dim NumMatched As Integer 'Number of stars used in matching
        Dim FitError As Double 'Error after triangle matching and subsequent fine tune
        Dim WRMS As Double 'Ave error
        Dim WElongation As Double 'Average elongation across plate
        Dim ApRad As Double 'Aperture radius used for the plate in Pixels
        Dim BG1Rad As Double 'BG Inner radius in Pixels for sky measurement
        Dim BG2Rad As Double 'Radius for outer sky measurement
        Dim RARadCen As Double 'RA center of plate
        Dim DecRadCen As Double 'Dec center of plate
        Dim HaveStartingCoords As Boolean 'If True, we have rough coords from camera and can do matching.
        Dim XSize As Double 'X Scale arcsec/pixel
        Dim YSize As Double 'Y scale arcsec /pixel
        ''' <summary>
        ''' TransformType is copied by value, but its coefficient arrays are not, so a copy of Xform
        ''' still shares UCoef, VCoef, XCoef and YCoef with the original.
        ''' </summary>
        Dim Xform As MatchLib.TransformType 'Transform of plate to star catalog.
        Dim IsMatched As Boolean
        Dim MagOffset As Double 'mag to UC4 offset estimate
        Dim BGNoise As Double 'Background noise
    End Structure

    Public Structure WCSType
        Dim CRVAL1 As Double
        Dim CRVAL2 As Double
        Dim CRPIX1 As Double
        Dim CRPIX2 As Double
        Dim CDELT1 As Double
        Dim CDELT2 As Double
        Dim CROTA1 As Double
        Dim CROTA2 As Double
        ''' <summary>
        ''' The CTYPE strings start as Nothing until they are assigned.
        ''' </summary>
        Dim CTYPE1 As String
        Dim CTYPE2 As String
        ''' <summary>
        ''' In FITS, the CD matrix and the CDELT with CROTA pair are two forms of the same scale and
        ''' rotation, so code filling one form should not leave the other form disagreeing with it.
        ''' </summary>
        Dim CD1_1 As Double
        Dim CD1_2 As Double
        Dim CD2_1 As Double
        Dim CD2_2 As Double
    End Structure


    Private Structure PlateCatType
        Dim Pos As MathLib.Vect2 '(radians)
        Dim SeqNum As Integer
        ''' <summary>
        ''' Mag is an Integer, so any fractional magnitude assigned here is rounded to a whole
        ''' number.
        ''' </summary>
        Dim Mag As Integer
    End Structure

    Public Structure OrcaType
        Dim S0 As Integer
        Dim S1 As Integer
        Dim S2 As Integer
        Dim S3 As Integer
        ''' <summary>
        ''' The D fields are Short, so an assignment outside -32768 to 32767 throws
        ''' OverflowException under Visual Basic's default overflow checking.
        ''' </summary>
        Dim D0 As Short
        Dim D1 As Short
        Dim D2 As Short
        Dim D3 As Short
        Dim D4 As Short
    End Structure

    Private Structure OrcaFileCatType
        Dim FullDistFileName As String
        Dim FullStarFileName As String
        Dim Ndec As Integer
        Dim CatRadiusRad As Double
        Dim IsLoaded As Boolean
        Dim DistCat() As OrcaDistType
        Dim NumCat As Integer
        Dim HaveStarFile As Boolean
    End Structure

    Private Structure OrcaDistType
        Dim D0 As Short
        Dim D1 As Short
        Dim D2 As Short
        Dim D3 As Short
        Dim D4 As Short
    End Structure

    Private Structure OrcaStarType
        Dim S0 As Integer
        Dim S1 As Integer
        Dim S2 As Integer
        Dim S3 As Integer
    End Structure

    'A triangle
    Public Structure TriangleType
        Dim A As Double
        Dim B As Double
        Dim c As Double
        Dim Index1 As Integer
        Dim Index2 As Integer
        Dim Index3 As Integer
    End Structure

    Public Structure MatchMemberType
        Dim StarList1Index As Integer
        Dim StarList2Index As Integer
        Dim Votes As Integer
        Dim Used As Boolean
    End Structure

    Public Structure TransformType
        Dim A As Double
        Dim B As Double
        Dim C As Double
        Dim D As Double
        Dim U0 As Double
        Dim V0 As Double
        Dim Alfa As Double
        Dim Beta As Double
        Dim Theta As Double
        Dim Gamma As Double
        Dim EpsX As Double
        Dim EpsY As Double
        Dim RACen As Double
        Dim DecCen As Double
        Dim Px As Double
        Dim Py As Double
        ''' <summary>
        ''' These arrays start as Nothing, so each one must be allocated before the fit writes into
        ''' it.
        ''' </summary>
        Dim UCoef() As Double
        Dim VCoef() As Double
        Dim XCoef() As Double
        Dim YCoef() As Double
        Dim NumCoef As Integer
        Dim FitErrorRadians As Double
        Dim FitErrorPix As Double
        Dim FitError3Radians As Double
        Dim FitError3Pix As Double
        Dim Stretch As Double
        Dim Skew As Double
        Dim Scale As Double
        Dim Rotation As Double
    End Structure

    ''' <summary>
    ''' Copying a MatchListType shares the Match array and the Xform coefficient arrays with the
    ''' original, while its scalar fields become independent copies.
    ''' </summary>
    Public Structure MatchListType
        Dim Match() As MatchLib.MatchMemberType
        Dim NumMatch As Integer 'Number of stars that matched.
        Dim FitError As Double 'Error /fit.
        Dim IsMatched As Boolean
        Dim Xform As MatchLib.TransformType
    End Structure

#End Region

    
End Class
