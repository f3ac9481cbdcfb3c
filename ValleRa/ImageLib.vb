' Loads raster files and FITS files into an ImageType record, derives display black and white
' levels from a histogram, and offers pixel operations: dark and flat calibration, median and
' hot-pixel filters, background and noise estimates, region finding with centroids, geometric
' resampling, synthetic star fields and FITS writing. Loaders fill Data with one plane and, for
' colour images or cubes, DataMP with one slice per plane. They then run MinMax, GetHistogramAuto
' and SetAutoLevels in that order, because the levels read the histogram and the histogram reads
' DataMin and DataMax. Header cards sit in Header, with NumHeader counting the END card.
' GetFITSParms parses the cards into fields, and CreateHeaderFromData or AppendHeader rebuilds
' them before WriteFITS. ShowMessageBox and the two progress events are Shared, so every caller
' sees the same setting and the same subscribers.
Imports System
Imports System.IO
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class ImageLib
    ''' <summary>
    ''' When False, failures are reported only through return values or early exits. When True, each
    ''' failing routine also shows a modal message box, which blocks the calling thread until it is
    ''' dismissed.
    ''' </summary>
    Public Shared ShowMessageBox As Boolean = False

    ''' <summary>
    ''' Holds one image: header text, values parsed from the keywords, pixel arrays, and histogram
    ''' and level state. Most routines take it ByRef so they can resize its arrays. Copying the
    ''' structure copies only references to its arrays, so both copies then write to the same pixel
    ''' data.
    ''' </summary>
    Public Structure ImageType
        Dim FullFileName As String
        ''' <summary>
        ''' NumHeader, not the array length, tells how many entries are real cards. The count
        ''' includes the closing END card, and AppendHeader relies on Header(NumHeader - 1) being
        ''' that card.
        ''' </summary>
        Dim Header As String()
        Dim NumHeader As Integer
        Dim Simple As Boolean
        Dim NAxis As Integer
        ''' <summary>
        ''' N1 is the first index of Data and DataMP (x, 0 to N1-1) and N2 the second (y). N3 is the
        ''' number of planes, with 1 meaning a single monochrome plane.
        ''' </summary>
        Dim N1 As Integer
        Dim N2 As Integer
        Dim N3 As Integer
        ''' <summary>
        ''' The FITS BITPIX value. ReadFITS accepts 8, 16, 32 and -32, and LoadImage sets it to 0.
        ''' GetHistogramAuto uses it to force a fixed 0-255 or 0-65535 range.
        ''' </summary>
        Dim BitsPerPix As Integer
        ''' <summary>
        ''' ReadFITS computes each stored value as BZero + BScale * raw for 32 and -32 bit data. For
        ''' 8 and 16 bit data it adds only BZero and does not apply BScale.
        ''' </summary>
        Dim BZero As Double
        Dim BScale As Double
        Dim Pedestal As Double
        Dim Bias As Double
        Dim ObjectStr As String
        Dim DateObsStr As String
        Dim JD As Double
        Dim Exposure As Double
        Dim Temperature As Double
        Dim XPixSize As Double
        Dim YPixSize As Double
        Dim XBinning As Integer  'Relative to base pixel size
        Dim YBinning As Integer
        Dim XOriginSubFrame As Integer
        Dim YOriginSubFrame As Integer
        Dim EGain As Double
        Dim FocalLength As Double
        Dim AptDiam As Double
        Dim AptArea As Double
        Dim Filter As String
        Dim RAStr As String
        Dim DecStr As String
        Dim CTYPE1 As String
        Dim CTYPE2 As String
        Dim CRPIX1 As Double
        Dim CRPIX2 As Double
        Dim CRVAL1 As Double
        Dim CRVAL2 As Double
        Dim CDELT1 As Double
        Dim CDELT2 As Double
        Dim CROTA1 As Double
        Dim CROTA2 As Double
        Dim CD1_1 As Double
        Dim CD1_2 As Double
        Dim CD2_1 As Double
        Dim CD2_2 As Double

        Dim FileNameTCS As String
        Dim SubRectStr As String
        Dim TargetTCSStr As String
        Dim RotAngleTCS As Double
        Dim DecOffsetTCSStr As String
        Dim RAOffsetTCSStr As String
        Dim ZD As Double
        Dim FilterName As String

        Dim ReadOutMode As String
        Dim f As String
        Dim RotationAngle As Double
        Dim SiteLatStr As String
        Dim SiteLongStr As String

        Dim JulianEpoch As Double
        Dim UT As DateTime
        Dim HaveDateTime As Boolean

        Dim RARad As Double
        Dim DecRad As Double
        Dim ImageSizeX As Double
        Dim ImageSizeY As Double
        Dim XPixSizeAS As Double
        Dim YPixSizeAS As Double
        Dim PltScale As Double
        ''' <summary>
        ''' The monochrome plane, indexed (x, y). For multi-plane FITS files ReadFITS first fills it
        ''' with the sum of the planes, and GetMonochrome later replaces that with their average.
        ''' </summary>
        Dim Data As Single(,)
        ''' <summary>
        ''' One slice per plane, indexed (x, y, plane). LoadImage stores red, green and blue in
        ''' planes 0, 1 and 2.
        ''' </summary>
        Dim DataMP As Single(,,)
        ''' <summary>
        ''' DataMin starts at 1E+30 and DataMax at -1E+30 before a scan. If no pixel is visited,
        ''' those values remain as they are.
        ''' </summary>
        Dim DataMin As Double
        Dim DataMax As Double
        Dim DataMPMin As Double()
        Dim DataMPMax As Double()

        'Histogram
        Dim HistogramMin As Double
        Dim HistogramMax As Double
        ''' <summary>
        ''' NBins is the number of bins in use. GetHistogramLevels turns a bin index back into an
        ''' intensity using HistogramMin, HistogramMax and this count.
        ''' </summary>
        Dim NBins As Integer
        Dim NBinsMP As Integer
        ''' <summary>
        ''' Histogram has NBins + 1 entries. GetHistogram clamps every index to NBins - 1, so it
        ''' never fills the last entry.
        ''' </summary>
        Dim Histogram As Integer()
        ''' <summary>
        ''' Counts only the pixels that were binned. It excludes NaN pixels and the pixels skipped
        ''' when GetHistogram steps by more than 1.
        ''' </summary>
        Dim HistogramTotal As Integer
        Dim HistogramMP As Integer(,)
        Dim HaveHistogram As Boolean

        'Stretch levels
        Dim BL As Double  'White and black levels for screen diplsay
        Dim WL As Double
        Dim HaveLevels As Boolean    'Do we have proper levels
        Dim HistDispMin As Double
        Dim HistDispMax As Double

        'Background calibration
        Dim AveBG As Double

        ''' <summary>
        ''' Byte offset of the first pixel byte in the FITS file. Because ReadFITS skips the rest of
        ''' the header block, the offset is a multiple of 2880.
        ''' </summary>
        Dim StartOfArray As Long

        ''' <summary>
        ''' CenterX and CenterY are filled only from CENTERX and CENTERY cards. GetFITSParms does
        ''' not reset them, so a file without those cards keeps the values from the previous image.
        ''' </summary>
        Dim CenterX As Integer
        Dim CenterY As Integer
    End Structure

    ''' <summary>
    ''' Wraps a single pixel array so that TransformImage can receive it inside a structure passed
    ''' ByVal. The array itself is shared with the caller.
    ''' </summary>
    Public Structure ImageArrayType
        Dim Data As Single(,)
    End Structure

    Public Structure RGBType
        Dim R As Byte
        Dim G As Byte
        Dim B As Byte
    End Structure

    ''' <summary>
    ''' Raised by WriteFITS with the index of the plane about to be encoded, and with -1 once the
    ''' file is closed.
    ''' </summary>
    Public Delegate Sub SaveInProgressEventHandler(ByVal Plane As Integer)
    Public Shared Event SaveInProgress As SaveInProgressEventHandler

    ''' <summary>
    ''' Raised by ReadFITS with the index of the plane being decoded. It is raised with -1 on
    ''' success and on every failure path that reaches the end of ReadFITS.
    ''' </summary>
    Public Delegate Sub LoadInProgressEventHandler(ByVal Plane As Integer)
    Public Shared Event LoadInProgress As LoadInProgressEventHandler

    ''' <summary>
    ''' Decodes any format GDI+ can open and copies the locked pixel rows byte for byte, row padding
    ''' included, into ByteArray. Stride tells callers how many bytes one row occupies.
    ''' </summary>
    Public Shared Function LoadImageToByteArray(ByVal FullFileName As String, ByRef ByteArray As Byte(), ByRef NumBytes As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef Stride As Integer) As Boolean
        Try
            Dim bmp As New Bitmap(FullFileName)
            Width = bmp.Width
            Height = bmp.Height

            ' Lock the bitmap's bits.
            Dim rect As New Rectangle(0, 0, Width, Height)
            ' Locking with the bitmap's own pixel format keeps the decoded layout (1, 3 or 4 bytes
            ' per pixel), so callers must work out the layout from Stride.
            Dim bmpData As System.Drawing.Imaging.BitmapData = bmp.LockBits(rect, Drawing.Imaging.ImageLockMode.ReadWrite, bmp.PixelFormat)

            ' Get the address of the first line.
            Stride = bmpData.Stride
            Dim ptr As IntPtr = bmpData.Scan0

            ' copy bytes
            NumBytes = Abs(bmpData.Stride) * bmp.Height
            ReDim ByteArray(NumBytes - 1)
            Marshal.Copy(ptr, ByteArray, 0, NumBytes)

            ' The result is set before UnlockBits and Dispose. If either of those throws, the
            ' Catch block turns the result back to False.
            LoadImageToByteArray = True

            ' Unlock the bits.
            bmp.UnlockBits(bmpData)
            bmp.Dispose()
        Catch ex As Exception
            LoadImageToByteArray = False
            If ShowMessageBox Then MsgBox("LoadImageToByteArray created the following exception: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Expects 3 bytes per pixel in blue, green, red order. It reads each pixel at byte 3 * x + y *
    ''' Stride, so row padding is skipped.
    ''' </summary>
    Public Shared Function LoadImageToRGBArray(ByVal FullFileName As String, ByRef RGBArray As RGBType(,), ByRef Width As Integer, ByRef Height As Integer) As Boolean
        Dim NumBytes As Integer, Stride As Integer
        Dim ByteArray As Byte()
        ' This is only a placeholder. LoadImageToByteArray reallocates the array to the real byte
        ' count.
        ReDim ByteArray(1)
        Dim i As Integer, j As Integer
        Try
            LoadImageToRGBArray = LoadImageToByteArray(FullFileName, ByteArray, NumBytes, Width, Height, Stride)
            If LoadImageToRGBArray = False Then Exit Function
            ReDim RGBArray(Width - 1, Height - 1)
            Dim index As Integer
            For i = 0 To Width - 1
                For j = 0 To Height - 1
                    ' For example, x = 2, y = 1 and Stride = 304 read bytes 310, 311 and 312 for
                    ' blue, green and red.
                    index = 3 * i + j * Stride
                    RGBArray(i, j).B = ByteArray(index)
                    RGBArray(i, j).G = ByteArray(index + 1)
                    RGBArray(i, j).R = ByteArray(index + 2)
                Next
            Next
            ' Shrinks the temporary buffer so that the full copy of the file can be reclaimed as
            ' soon as possible.
            ReDim ByteArray(0)
        Catch
            ' Any exception gives False, including an index that runs past the buffer when the
            ' bitmap has fewer than 3 bytes per pixel.
            LoadImageToRGBArray = False
        End Try
    End Function

    ''' <summary>
    ''' Fills Im from a raster file. If every row is exactly one byte per pixel it is treated as
    ''' greyscale; otherwise the blue, green and red bytes of each pixel are split into DataMP and
    ''' their sum goes into Data.
    ''' </summary>
    Public Shared Function LoadImage(ByVal FullFileName As String, ByRef Im As ImageType) As Boolean
        Dim NumBytes As Integer, Stride As Integer, Width As Integer, Height As Integer
        Dim ByteArray As Byte()
        ReDim ByteArray(1)
        Dim ImageIsJPEG As Boolean
        ' Used only by the gamma branch inside the colour loop.
        Dim Gamma As Double = 2.2
        Dim ext As String

        'Special processing for JPEG images: They are stored by most cameras as images in sRGB color space. Need to be converted to linear
        'color space before they can be converted to monochrome.
        ext = UCase(Path.GetExtension(FullFileName))
        If ext = ".JPEG" Or ext = ".JPG" Then
            ImageIsJPEG = True
        Else
            ImageIsJPEG = False
        End If
        ImageIsJPEG = False

        Dim i As Integer, j As Integer, k As Integer
        LoadImage = LoadImageToByteArray(FullFileName, ByteArray, NumBytes, Width, Height, Stride)
        If LoadImage Then
            ' No FITS pixel format, so a BITPIX left from an earlier image does not fix the histogram range.
            Im.BitsPerPix = 0
            ' Stride = Width means one byte per pixel with no row padding. In that case the bytes
            ' are copied to Data as grey values from 0 to 255.
            If Stride = Width Then
                'Monochrome image:
                Try
                    ' DataMP receives three planes of zeros even though N3 is set to 1. Only Data
                    ' carries the pixels in this branch.
                    ReDim Im.DataMP(Width - 1, Height - 1, 2)
                    ReDim Im.Data(Width - 1, Height - 1)
                    Im.N1 = Width
                    Im.N2 = Height
                    Im.N3 = 1
                    Im.NumHeader = 0
                    Im.Simple = True
                    Im.NAxis = 2
                    For i = 0 To Width - 1
                        For j = 0 To Height - 1
                            ' With Stride = Width, the offset reduces to x + y * Width.
                            k = i + j * Stride
                            Im.Data(i, j) = ByteArray(k)
                        Next
                    Next
                    ReDim ByteArray(0)
                Catch ex As Exception
                    If ShowMessageBox Then MsgBox("LoadImage exception, Stride = Width: " & ex.Message)
                    LoadImage = False
                End Try
            Else
                'Color Image
                Try
                    ReDim Im.DataMP(Width - 1, Height - 1, 2)
                    ReDim Im.Data(Width - 1, Height - 1)
                    Im.N1 = Width
                    Im.N2 = Height
                    Im.N3 = 3
                    Im.NumHeader = 0
                    Im.Simple = True
                    Im.NAxis = 3
                    ' Bytes per pixel come from Stride \ Width. Width 101 at 24 bits has a stride
                    ' of 304, and 304 \ 101 = 3. At 32 bits the stride is 404, giving 4, and the
                    ' fourth byte of each pixel is not read.
                    For i = 0 To Width - 1
                        For j = 0 To Height - 1
                            ' 3 bytes a pixel for 24-bit images, 4 for 32-bit ones.
                            k = (Stride \ Width) * i + j * Stride
                            'Reverse color sequence because GDI has the sequence in images reversly in arrays compared to other image processing system.
                            Im.DataMP(i, j, 2) = ByteArray(k)
                            Im.DataMP(i, j, 1) = ByteArray(k + 1)
                            Im.DataMP(i, j, 0) = ByteArray(k + 2)
                            ' Raises each channel to the power Gamma on a 0-1 scale. For example,
                            ' 128 becomes 255 * (128 / 255) ^ 2.2, about 56, which darkens the
                            ' mid-tones.
                            If ImageIsJPEG Then
                                Im.DataMP(i, j, 2) = CSng(255.0 * (Im.DataMP(i, j, 2) / 255.0) ^ Gamma)
                                Im.DataMP(i, j, 1) = CSng(255.0 * (Im.DataMP(i, j, 1) / 255.0) ^ Gamma)
                                Im.DataMP(i, j, 0) = CSng(255.0 * (Im.DataMP(i, j, 0) / 255.0) ^ Gamma)
                            End If
                            ' Data holds the sum of the channels, 0 to 765 for 8-bit input.
                            ' OpenAnyImageType then calls GetMonochrome, which overwrites it with
                            ' the average of the three planes.
                            Im.Data(i, j) = Im.DataMP(i, j, 2) + Im.DataMP(i, j, 1) + Im.DataMP(i, j, 0)
                        Next
                    Next
                    ReDim ByteArray(0)
                Catch ex As Exception
                    If ShowMessageBox Then MsgBox("LoadImage exception, Stride > Width: " & ex.Message)
                    LoadImage = False
                End Try
            End If
        End If
    End Function

    ''' <summary>
    ''' Intensity is the plain sum R + G + B, from 0 to 765, with no colour weighting. The output
    ''' array is reallocated to match the input.
    ''' </summary>
    Public Shared Sub GetIntensityArray(ByVal RGBArray As RGBType(,), ByRef Intensity As Single(,))
        Dim i As Integer, j As Integer
        Dim Nx As Integer = RGBArray.GetLength(0)
        Dim Ny As Integer = RGBArray.GetLength(1)
        ReDim Intensity(Nx - 1, Ny - 1)
        For i = 0 To Nx - 1
            For j = 0 To Ny - 1
                ' B has no CSng, but it widens to Single because the left operands are already
                ' Single.
                Intensity(i, j) = CSng(RGBArray(i, j).R) + CSng(RGBArray(i, j).G) + RGBArray(i, j).B
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same sum as the Single overload. It is computed in Single and then stored as Double, which
    ''' is exact for sums up to 765.
    ''' </summary>
    Public Shared Sub GetIntensityArray(ByVal RGBArray As RGBType(,), ByRef Intensity As Double(,))
        Dim i As Integer, j As Integer
        Dim Nx As Integer = RGBArray.GetLength(0)
        Dim Ny As Integer = RGBArray.GetLength(1)
        ReDim Intensity(Nx - 1, Ny - 1)
        For i = 0 To Nx - 1
            For j = 0 To Ny - 1
                Intensity(i, j) = CSng(RGBArray(i, j).R) + CSng(RGBArray(i, j).G) + RGBArray(i, j).B
            Next
        Next
    End Sub

    ''' <summary>
    ''' Min and Max are compared against the caller's starting values and never reset here. A caller
    ''' passing Min = 0 for an all-positive image therefore gets 0 back, and sentinels such as 1E+30
    ''' and -1E+30 have to be passed in.
    ''' </summary>
    Public Shared Sub ImageStats(ByRef A As Single(,), ByRef Min As Double, ByRef Max As Double, ByRef Average As Double, ByRef RMS As Double)
        Dim i As Integer, j As Integer, Value As Single
        Dim N1 As Integer, N2 As Integer
        Dim N As Double, Sum As Double, Sum2 As Double
        N1 = A.GetLength(0)
        N2 = A.GetLength(1)
        For i = 0 To N1 - 1
            For j = 0 To N2 - 1
                Value = A(i, j)
                N += 1.0
                Sum += Value
                Sum2 += Value * Value
                Min = Math.Min(Min, Value)
                Max = Math.Max(Max, Value)
            Next
        Next
        ' An empty array leaves N at 0, so Average and RMS become NaN.
        Average = Sum / N
        ' Population standard deviation: the square root of the mean of squares minus the squared
        ' mean. For the values 1 and 3, Average is 2, Sum2 / N is 5, and RMS = Sqrt(5 - 4) = 1.
        RMS = Sqrt(Sum2 / N - Average ^ 2)
    End Sub

    ''' <summary>
    ''' Flood-fills one connected region of pixels above Threshold by scan lines. It marks a run
    ''' along the second index j in row i, then recurses into the rows i - 1 and i + 1 beside that
    ''' run. Region values above 0 mark pixels already claimed, and Level carries the current
    ''' nesting depth through the recursion.
    ''' </summary>
    Public Shared Sub FindRegion(ByRef A As Single(,), ByVal i As Integer, ByVal j As Integer, ByVal Threshold As Double, ByRef Region As Integer(,), ByVal RegionNum As Integer, ByRef Level As Integer)
        Level += 1
        ' Calls nested deeper than 400 only adjust Level and return. Pixels they would have
        ' reached stay 0, and FindRegions later starts a new region number at them.
        If Level <= 400 Then
            Dim jlo As Long, jhi As Long, Done As Boolean, N1 As Integer, N2 As Integer
            N1 = A.GetLength(0)
            N2 = A.GetLength(1)
            'Only pixels above threshold that are not yet in a region are needed
            If Not (A(i, j) <= Threshold) AndAlso Region(i, j) <= 0 Then

                'Find left boundary
                jlo = j
                Done = False
                ' Walks toward smaller j, marking each pixel, starting with j itself. It stops at
                ' a pixel at or below Threshold, at a pixel already in a region, or past column 0.
                Do While Done = False And jlo >= 0
                    If A(i, jlo) <= Threshold Or Region(i, jlo) > 0 Then
                        Done = True
                    End If
                    If Done = False Then Region(i, jlo) = RegionNum
                    jlo -= 1
                Loop
                ' After this step, jlo indexes the pixel that stopped the walk, or 0 if the walk
                ' ran off the left edge.
                jlo += 1

                'Find right boundary
                jhi = j + 1
                Done = False
                Do While Done = False And jhi <= N2 - 1
                    If A(i, jhi) <= Threshold Or Region(i, jhi) > 0 Then
                        Done = True
                    End If
                    If Done = False Then Region(i, jhi) = RegionNum
                    jhi += 1
                Loop
                jhi -= 1

                'Examine adjacent rows
                Dim jj As Long

                'Do row above
                If i > 0 Then
                    ' Checks jlo + 1 to jhi - 1. When both walks stopped at boundary pixels, that
                    ' is exactly the marked run. For example, a run marked at j = 5 to 8 with
                    ' boundaries at 4 and 9 gives jlo = 4 and jhi = 9, so columns 5 to 8 of the
                    ' neighbouring row are tested.
                    For jj = jlo + 1 To jhi - 1
                        If A(i - 1, jj) > Threshold And Region(i - 1, jj) = 0 Then
                            ' Each recursive call marks its own run and spreads further. Region(i
                            ' - 1, jj) = 0 is tested before the call so that pixels already filled
                            ' are not revisited.
                            FindRegion(A, i - 1, jj, Threshold, Region, RegionNum, Level)
                        End If
                    Next
                End If

                'Do row below
                If i < N1 - 1 Then
                    For jj = jlo + 1 To jhi - 1
                        If A(i + 1, jj) > Threshold And Region(i + 1, jj) = 0 Then
                            FindRegion(A, i + 1, jj, Threshold, Region, RegionNum, Level)
                        End If
                    Next
                End If
            End If
        End If

        ' Level is restored on the way out, so the 400 cap limits nesting depth and not the total
        ' number of calls.
        Level -= 1
    End Sub

    ''' <summary>
    ''' Numbers each connected group of pixels above Threshold as 1, 2, 3 and so on, in scan order
    ''' of (i, j). Region ends up holding each pixel's number, with 0 for the background.
    ''' </summary>
    Public Shared Sub FindRegions(ByRef A As Single(,), ByVal Threshold As Single, ByRef Region As Integer(,), ByRef NumRegions As Integer)
        ' Level starts at 0, and every FindRegion call returns it to the value it had on entry.
        Dim N1 As Integer, N2 As Integer, Level As Integer
        Dim i As Integer, j As Integer
        N1 = A.GetLength(0)
        N2 = A.GetLength(1)
        ' ReDim zero-fills the array, so any previous labels are discarded before scanning.
        ReDim Region(N1 - 1, N2 - 1)
        NumRegions = 0
        For i = 0 To N1 - 1
            For j = 0 To N2 - 1
                ' Only pixels strictly above Threshold that are still unlabeled start a new
                ' region.
                If A(i, j) > Threshold And Region(i, j) = 0 Then
                    NumRegions += 1
                    FindRegion(A, i, j, Threshold, Region, NumRegions, Level)
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Per-region results from RegionStats. Xcen and Ycen are intensity-weighted centroids, Sx2,
    ''' Sy2 and Sxy are weighted second moments about the centroid, and Dist and Nearest are filled
    ''' by FindNeighbors.
    ''' </summary>
    Public Structure RegionStatsType
        Dim Xcen As Double
        Dim Ycen As Double
        Dim Total As Double
        Dim Max As Double
        Dim NumPix As Double
        Dim Nearest As Integer
        Dim Dist As Double
        Dim Sx2 As Double
        Dim Sy2 As Double
        Dim Sxy As Double
        Dim RMS As Double
    End Structure


    ''' <summary>
    ''' First accumulates intensity-weighted sums per region in a single pass over the image. A
    ''' second loop then turns the sums into centroids, central second moments and an RMS radius.
    ''' </summary>
    Public Shared Sub RegionStats(ByRef A As Single(,), ByRef Region As Integer(,), ByVal NumRegions As Integer, ByRef Stats As RegionStatsType())
        ' Sized NumRegions + 1 so that region k is Stats(k). Entry 0 is left unused.
        ReDim Stats(NumRegions)
        Dim N1 As Integer, N2 As Integer
        Dim Value As Single, Reg As Integer
        Dim i As Integer, j As Integer, k As Integer
        Dim d As Double
        N1 = A.GetLength(0)
        N2 = A.GetLength(1)
        For i = 0 To N1 - 1
            For j = 0 To N2 - 1
                Reg = Region(i, j)
                ' Background pixels (label 0) and negative labels are skipped.
                If Reg <= 0 Then Continue For
                Value = A(i, j)
                Stats(Reg).Total += Value
                Stats(Reg).NumPix += 1.0
                Stats(Reg).Xcen += Value * i
                Stats(Reg).Ycen += Value * j
                Stats(Reg).Sx2 += Value * i ^ 2
                Stats(Reg).Sy2 += Value * j ^ 2
                Stats(Reg).Sxy += Value * i * j
                ' Max starts at 0 from the fresh array, so a region whose pixels are all negative
                ' reports 0.
                Stats(Reg).Max = Math.Max(Stats(Reg).Max, Value)
            Next
        Next
        For k = 1 To NumRegions
            ' Divides by the summed intensity. For example, pixel values 1 at i = 2 and 3 at i = 4
            ' give Xcen = (2 + 12) / 4 = 3.5. A region whose values sum to 0 gives a non-finite
            ' centroid.
            Stats(k).Xcen /= Stats(k).Total
            Stats(k).Ycen /= Stats(k).Total
            ' Variance as the weighted mean of i squared minus Xcen squared. With the same two
            ' pixels, (4 + 48) / 4 - 12.25 = 0.75.
            Stats(k).Sx2 = Stats(k).Sx2 / Stats(k).Total - Stats(k).Xcen ^ 2
            Stats(k).Sy2 = Stats(k).Sy2 / Stats(k).Total - Stats(k).Ycen ^ 2
            Stats(k).Sxy = Stats(k).Sxy / Stats(k).Total - Stats(k).Xcen * Stats(k).Ycen
            d = Stats(k).Sx2 + Stats(k).Sy2
            ' The sum of variances can come out slightly negative through rounding or negative
            ' pixel values. RMS is then set to 0 instead of taking the root of a negative number.
            If d >= 0.0 Then
                Stats(k).RMS = Sqrt(d)
            Else
                Stats(k).RMS = 0.0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Brute-force search over every pair of centroids. Each region gets the distance to its
    ''' closest other region and that region's index.
    ''' </summary>
    Public Shared Sub FindNeighbors(ByRef Stats As RegionStatsType(), ByVal NumRegions As Integer)
        Dim i As Integer, j As Integer
        Dim Distance As Double, MinDistance As Double, Nearest As Integer
        For i = 1 To NumRegions
            ' 1E+30 stands for no neighbour found yet.
            MinDistance = 1.0E+30
            For j = 1 To NumRegions
                If j <> i Then
                    Distance = Sqrt((Stats(j).Xcen - Stats(i).Xcen) ^ 2 + (Stats(j).Ycen - Stats(i).Ycen) ^ 2)
                    If Distance < MinDistance Then
                        MinDistance = Distance
                        Nearest = j
                    End If
                End If
            Next
            ' With a single region, no j qualifies: Dist stays 1E+30 and Nearest keeps its earlier
            ' value, which is 0 on the first pass.
            Stats(i).Dist = MinDistance
            Stats(i).Nearest = Nearest
        Next
    End Sub

    ''' <summary>
    ''' Recomputes each centroid from the image inside a circle of radius Dist * FractionalDist
    ''' around the current centroid, so that a neighbour's light is kept out. It returns False as
    ''' soon as one circle's bounding box comes too close to the image edge.
    ''' </summary>
    Public Shared Function RefineCentroids(ByRef A As Single(,), ByRef Stats As RegionStatsType(), ByVal NumRegions As Integer, ByVal FractionalDist As Double) As Boolean
        RefineCentroids = True
        Dim N1 As Integer, N2 As Integer
        N1 = A.GetLength(0)
        N2 = A.GetLength(1)
        Dim i As Integer
        Dim Indx As Integer, Jndx As Integer, Imin As Integer, Imax As Integer, Jmin As Integer, Jmax As Integer
        Dim Value As Single, D As Double
        Dim Xcen As Double, Ycen As Double, NewXcen As Double, NewYcen As Double
        Dim F As Double
        For i = 1 To NumRegions
            Xcen = Stats(i).Xcen
            Ycen = Stats(i).Ycen
            D = Stats(i).Dist * FractionalDist
            ' Box example: Xcen = 50.3, Dist = 10 and FractionalDist = 0.5 give D = 5, Imin =
            ' Round(45.3) - 1 = 44 and Imax = Round(55.3) + 1 = 56.
            Imin = CInt(Round(Xcen - D) - 1.0)
            Imax = CInt(Round(Xcen + D) + 1.0)
            Jmin = CInt(Round(Ycen - D) - 1.0)
            Jmax = CInt(Round(Ycen + D) + 1.0)
            ' The box must keep one pixel clear of every edge. On failure the loop exits, so this
            ' region and later ones keep their RegionStats centroids.
            If Imin < 1 Or Imax >= N1 - 1 Or Jmin < 1 Or Jmax >= N2 - 1 Then
                RefineCentroids = False
                Exit For
            End If
            NewXcen = 0.0
            NewYcen = 0.0
            F = 0.0
            For Indx = Imin To Imax
                For Jndx = Jmin To Jmax
                    ' Pixels in the square box but outside the circle of radius D are skipped.
                    If Not (Sqrt((Indx - Xcen) ^ 2 + (Jndx - Ycen) ^ 2) <= D) Then Continue For
                    Value = A(Indx, Jndx)
                    F += Value
                    NewXcen += Value * Indx
                    NewYcen += Value * Jndx
                Next
            Next
            ' F is the summed intensity inside the circle. If it is 0, the new centroid is not
            ' finite.
            Stats(i).Xcen = NewXcen / F
            Stats(i).Ycen = NewYcen / F
        Next
    End Function

    ''' <summary>
    ''' Case-insensitive search for a card by keyword. It returns the value of the first match with
    ''' any "/" comment removed, or "" when no card among the first Num has that keyword.
    ''' </summary>
    Public Shared Function GetKeyWordParmStr(ByRef Header As String(), ByVal Num As Integer, ByVal KeywordStr As String) As String
        GetKeyWordParmStr = "" 'Unless overwritten, nothing found
        Dim ParmStr As String, ExtractedKeywordStr As String
        Dim i As Integer
        For i = 0 To Num - 1
            ' Unlike GetFITSParms, this does not strip quotes, so a string value such as 'M31'
            ' comes back with its quotes.
            ExtractedKeywordStr = Trim(UCase(GetKeyWord(Header(i), ParmStr)))
            If ExtractedKeywordStr = UCase(KeywordStr) Then
                GetKeyWordParmStr = ParmStr  'found keyword
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Rewrites the first card whose keyword matches as the upper-cased keyword padded to 8
    ''' characters, then "= " and the new value, with the whole line padded to 80. Any comment the
    ''' card had is dropped.
    ''' </summary>
    Public Shared Function ReplaceKeywordParmStr(ByRef Header As String(), ByVal Num As Integer, ByVal KeywordStr As String, ByVal NewParmStr As String) As Boolean
        Dim ParmStr As String
        Dim i As Integer
        For i = 0 To Num - 1
            If Trim(UCase(GetKeyWord(Header(i), ParmStr))) = UCase(KeywordStr) Then
                Header(i) = StringLib.PadStr(StringLib.PadStr(UCase(KeywordStr), 8) & "= " & NewParmStr, 80)
                ReplaceKeywordParmStr = True
                Exit Function
            End If
        Next
        ReplaceKeywordParmStr = False 'Keyword not found
    End Function

    ''' <summary>
    ''' Appends the WCS keyword cards from the fields of Im. It refuses, returning False, if any of
    ''' the eight scale or reference keywords checked below is already present, unless Ignore is
    ''' True.
    ''' </summary>
    Public Shared Function AddWCSDataToHeader(ByRef Im As ImageType, Optional Ignore As Boolean = False) As Boolean
        Dim Found As Boolean
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CDELT1") <> "" Then Found = True
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CDELT2") <> "" Then Found = True
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CRPIX1") <> "" Then Found = True
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CRPIX2") <> "" Then Found = True
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CD1_1") <> "" Then Found = True
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CD2_1") <> "" Then Found = True
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CD1_2") <> "" Then Found = True
        If GetKeyWordParmStr(Im.Header, Im.NumHeader, "CD2_2") <> "" Then Found = True
        ' With Ignore, duplicate cards can result. GetKeyWordParmStr then returns the first match,
        ' which is the older card, not the one appended here.
        If Found And Not Ignore Then
            AddWCSDataToHeader = False
        Else
            ' Each value is followed by a "/" comment, which GetKeyWord strips on reading. The
            ' numbers are formatted by string concatenation, so their decimal separator follows
            ' the current culture.
            AppendHeader(Im.Header, Im.NumHeader, "CTYPE1", Im.CTYPE1 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CTYPE2", Im.CTYPE2 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CRPIX1", Im.CRPIX1 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CRPIX2", Im.CRPIX2 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CRVAL1", Im.CRVAL1 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CRVAL2", Im.CRVAL2 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CDELT1", Im.CDELT1 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CDELT2", Im.CDELT2 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CROTA1", Im.CROTA1 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CROTA2", Im.CROTA2 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CD1_1", Im.CD1_1 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CD1_2", Im.CD1_2 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CD2_1", Im.CD2_1 & " /    added by PlateSolve3")
            AppendHeader(Im.Header, Im.NumHeader, "CD2_2", Im.CD2_2 & " /    added by PlateSolve3")
            AddWCSDataToHeader = True
        End If
    End Function

    ''' <summary>
    ''' Inserts a card just before END. Example: Num = 3 with [SIMPLE, NAXIS, END] becomes [SIMPLE,
    ''' NAXIS, new card, END] with Num = 4.
    ''' </summary>
    Public Shared Sub AppendHeader(ByRef Header As String(), ByRef Num As Integer, ByVal KeywordStr As String, ByVal ParmStr As String)
        'Warning: IC tracker depends on the Header Variable to be ReDim Header(Nhead-1) when get here. Need this so that LoadFITS will work
        Dim TempStr(1) As String
        ' The first Num entries are copied aside before ReDim discards the array.
        ReDim TempStr(Num)
        Dim i As Integer
        For i = 0 To Num - 1
            TempStr(i) = Header(i)
        Next
        ReDim Header(Num)
        ' Only entries up to Num - 2 are copied back; the old END at Num - 1 is not restored.
        For i = 0 To Num - 2
            Header(i) = TempStr(i)
        Next
        ' The new card takes the slot the old END card occupied.
        Header(Num - 1) = StringLib.PadStr(StringLib.PadStr(UCase(KeywordStr), 8) & "= " & ParmStr, 80)
        Header(Num) = StringLib.PadStr("END", 80)
        ' Num now includes the new card and still counts END.
        Num = Num + 1
    End Sub

    ''' <summary>
    ''' Resets the parsed fields, then scans every card once, and later cards overwrite earlier ones
    ''' with the same meaning. A non-numeric value for most numeric keywords stops parsing and
    ''' returns False with ErrorStr set. Image size, RA and Dec in radians are then derived from
    ''' what was found.
    ''' </summary>
    Public Shared Function GetFITSParms(ByRef Im As ImageType, ByRef ErrorStr As String) As Boolean
        Dim i As Integer
        Dim KeywordStr As String = ""
        Dim ParmStr As String = ""
        ErrorStr = ""
        ' Resetting keeps values from a previously loaded image from leaking in. Simple, CenterX,
        ' CenterY, SubRectStr, UT and the HIERARCH and ZD_TCS fields are not reset here and keep
        ' their prior values when their cards are absent.
        Im.BitsPerPix = 0
        Im.NAxis = 0
        Im.N1 = 0
        Im.N2 = 0
        Im.N3 = 0
        Im.BZero = 0.0
        Im.BScale = 1.0
        Im.Pedestal = 0.0
        Im.Bias = 0.0
        Im.ObjectStr = ""
        Im.DateObsStr = ""
        Im.HaveDateTime = False
        Im.JD = 0.0
        Im.JulianEpoch = 0.0
        ' -999 and -1E+30 mark "not present". CreateHeaderFromData writes CCD-TEMP only when the
        ' temperature is above -1000.
        Im.Exposure = -999.0
        Im.Temperature = -1.0E+30
        Im.XPixSize = 0.0
        Im.YPixSize = 0.0
        Im.XBinning = 1
        Im.YBinning = 1
        Im.XOriginSubFrame = 0
        Im.YOriginSubFrame = 0
        Im.EGain = 0.0
        Im.FocalLength = 0.0
        Im.AptDiam = 0.0
        Im.AptArea = 0.0
        Im.Filter = ""
        Im.RAStr = ""
        Im.DecStr = ""
        Im.ImageSizeX = 0.0
        Im.ImageSizeY = 0.0
        Im.PltScale = 0.0
        Im.CD1_1 = 0.0
        Im.CD1_2 = 0.0
        Im.CD2_1 = 0.0
        Im.CD2_2 = 0.0
        Im.CRPIX1 = 0.0
        Im.CRPIX2 = 0.0
        Im.CRVAL1 = 0.0
        Im.CRVAL2 = 0.0
        Im.CROTA1 = 0.0
        Im.CROTA2 = 0.0
        Im.CDELT1 = 0.0
        Im.CDELT2 = 0.0
        Im.ReadOutMode = ""
        Im.f = ""
        Im.RotationAngle = 0.0
        Im.SiteLatStr = ""
        Im.SiteLongStr = ""
        For i = 0 To Im.NumHeader - 1
            KeywordStr = Trim(UCase(GetKeyWord(Im.Header(i), ParmStr)))
            ' Strips the quote character from the ends of the value, so that string values compare
            ' and store without their quotes.
            ParmStr = StringLib.TrimEnds(ParmStr, "'")
            If KeywordStr = "SIMPLE" Then
                If ParmStr = "T" Then Im.Simple = True
                If ParmStr = "F" Then Im.Simple = False
                If ParmStr <> "T" And ParmStr <> "F" Then
                    ErrorStr = "Nonvalid SIMPLE parameter"
                    Return False
                End If
            End If
            If KeywordStr = "BITPIX" Then
                If IsNumeric(ParmStr) Then
                    ' CInt accepts numeric text such as "16" or "16.0" and rounds fractional
                    ' values.
                    Im.BitsPerPix = CInt(ParmStr)
                Else
                    ErrorStr = "Non-numeric BITPIX parameter"
                    Return False
                End If
            End If
            If KeywordStr = "NAXIS" Then
                If IsNumeric(ParmStr) Then
                    Im.NAxis = CInt(ParmStr)
                Else
                    ErrorStr = "Non-numeric NAXIS parameter"
                    Return False
                End If
            End If
            If KeywordStr = "NAXIS1" Then
                If IsNumeric(ParmStr) Then
                    Im.N1 = CInt(ParmStr)
                Else
                    ErrorStr = "Non-numeric NAXIS1 parameter"
                    Return False
                End If
            End If
            If KeywordStr = "NAXIS2" Then
                If IsNumeric(ParmStr) Then
                    Im.N2 = CInt(ParmStr)
                Else
                    ErrorStr = "Non-numeric NAXIS2 parameter"
                    Return False
                End If
            End If
            If KeywordStr = "NAXIS3" Then
                If IsNumeric(ParmStr) Then
                    Im.N3 = CInt(ParmStr)
                Else
                    ErrorStr = "Non-numeric NAXIS3 parameter"
                    Return False
                End If
            End If
            If KeywordStr = "BZERO" Then
                If IsNumeric(ParmStr) Then
                    Im.BZero = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric BZERO parameter"
                    Return False
                End If
            End If

            If KeywordStr = "BSCALE" Then
                If IsNumeric(ParmStr) Then
                    Im.BScale = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric BSCALE parameter"
                    Return False
                End If
            End If

            If KeywordStr = "PEDESTAL" Then
                If IsNumeric(ParmStr) Then
                    Im.Pedestal = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric PEDESTAL parameter"
                    Return False
                End If
            End If

            If KeywordStr = "BIAS" Then
                If IsNumeric(ParmStr) Then
                    Im.Bias = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric BIAS parameter"
                    Return False
                End If
            End If

            If KeywordStr = "OBJECT" Then
                Im.ObjectStr = ParmStr
            End If

            ' DATE-OBS and DATE both feed the same fields, so whichever card comes later wins.
            ' Parse errors are swallowed, leaving HaveDateTime as StrToDateTime reported it, and
            ' JD unchanged if the exception came earlier.
            If KeywordStr = "DATE-OBS" Or KeywordStr = "DATE" Then
                Im.DateObsStr = ParmStr
                Try
                    Im.HaveDateTime = StringLib.StrToDateTime(Im.DateObsStr, Im.UT)
                    Im.JD = TimeLib.JD(Im.UT)
                    Im.JulianEpoch = TimeLib.JulianEpoch(Im.JD)
                Catch ex As Exception
                End Try
            End If

            If KeywordStr = "EXPTIME" Or KeywordStr = "EXPOSURE" Then
                If IsNumeric(ParmStr) Then
                    Im.Exposure = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric EXPTIME parameter"
                    Return False
                End If
            End If

            ' A non-numeric CCD-TEMP is ignored rather than failing the load; the same holds for
            ' EGAIN, GAIN, GAINSET, CENTERX, CENTERY and the two TCS angles below.
            If KeywordStr = "CCD-TEMP" Then
                If IsNumeric(ParmStr) Then
                    Im.Temperature = CDbl(ParmStr)
                End If
            End If

            If KeywordStr = "PLTSCALE" Then
                If IsNumeric(ParmStr) Then
                    Im.PltScale = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric PLTSCALE parameter"
                    Return False
                End If
            End If

            If KeywordStr = "XPIXSZ" Or KeywordStr = "XPIXELSZ" Then
                If IsNumeric(ParmStr) Then
                    Im.XPixSize = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric XPIXSZ parameter"
                    Return False
                End If
            End If

            If KeywordStr = "YPIXSZ" Or KeywordStr = "YPIXELSZ" Then
                If IsNumeric(ParmStr) Then
                    Im.YPixSize = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric YPIXSZ parameter"
                    Return False
                End If
            End If


            If KeywordStr = "XBINNING" Then
                If IsNumeric(ParmStr) Then
                    ' CInt(CDbl()) lets values such as "2.0" be read as 2.
                    Im.XBinning = CInt(CDbl(ParmStr))
                Else
                    ErrorStr = "Non-numeric XBINNING parameter"
                    Return False
                End If
            End If

            If KeywordStr = "YBINNING" Then
                If IsNumeric(ParmStr) Then
                    Im.YBinning = CInt(CDbl(ParmStr))
                Else
                    ErrorStr = "Non-numeric YBINNING parameter"
                    Return False
                End If
            End If

            If KeywordStr = "XORGSUBF" Then
                If IsNumeric(ParmStr) Then
                    Im.XOriginSubFrame = CInt(CDbl(ParmStr))
                Else
                    ErrorStr = "Non-numeric XORGSUBF parameter"
                    Return False
                End If
            End If

            If KeywordStr = "YORGSUBF" Then
                If IsNumeric(ParmStr) Then
                    Im.YOriginSubFrame = CInt(CDbl(ParmStr))
                Else
                    ErrorStr = "Non-numeric YORGSUBF parameter"
                    Return False
                End If
            End If

            If KeywordStr = "EGAIN" Or KeywordStr = "GAIN" Then
                If IsNumeric(ParmStr) Then
                    Im.EGain = CDbl(ParmStr)
                End If
            End If

            If KeywordStr = "CENTERX" Then
                If IsNumeric(ParmStr) Then Im.CenterX = CInt(ParmStr)
            End If
            If KeywordStr = "CENTERY" Then
                If IsNumeric(ParmStr) Then Im.CenterY = CInt(ParmStr)
            End If

            'Active Silicon serial camera
            If KeywordStr = "GAINSET" Then
                ' GAINSET writes the same field as EGAIN and GAIN, so the last of these cards in
                ' the header decides the value.
                If IsNumeric(ParmStr) Then Im.EGain = CDbl(ParmStr)
            End If

            If KeywordStr = "FOCALLEN" Then
                If IsNumeric(ParmStr) Then
                    Im.FocalLength = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric FOCALLEN parameter"
                    Return False
                End If
            End If

            If KeywordStr = "APTDIA" Then
                If IsNumeric(ParmStr) Then
                    Im.AptDiam = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric APTDIA parameter"
                    Return False
                End If
            End If

            If KeywordStr = "APTAREA" Then
                If IsNumeric(ParmStr) Then
                    Im.AptArea = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric APTAREA parameter"
                    Return False
                End If
            End If

            If KeywordStr = "FILTER" Then
                Im.Filter = ParmStr
            End If

            If KeywordStr = "OBJCTRA" Then
                Im.RAStr = ParmStr
            End If

            If KeywordStr = "OBJCTDEC" Then
                Im.DecStr = ParmStr
            End If

            'Active Silicon serial camera
            If KeywordStr = "RA" Or KeywordStr = "RA_TCS" Then
                Im.RAStr = ParmStr
            End If
            ' Runs on every card, not only on RA cards. It is harmless after the first trim
            ' because the quotes are already gone.
            Im.RAStr = StringLib.TrimEnds(Im.RAStr, "'") 'Fix Active Silicon serial camera uses ':field name' instead of field names

            If KeywordStr = "DEC" Or KeywordStr = "DEC_TCS" Then
                Im.DecStr = ParmStr
            End If
            Im.DecStr = StringLib.TrimEnds(Im.DecStr, "'") 'Fix Active Silicon serial camera uses "':field name' instead of field names

            If KeywordStr = "IMAGESZX" Then
                If IsNumeric(ParmStr) Then
                    Im.ImageSizeX = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric IMAGESZX parameter"
                    Return False
                End If
            End If

            If KeywordStr = "IMAGESZY" Then
                If IsNumeric(ParmStr) Then
                    Im.ImageSizeY = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric IMAGESZY parameter"
                    Return False
                End If
            End If

            If KeywordStr = "READOUTM" Then
                Im.ReadOutMode = ParmStr
            End If

            If KeywordStr = "IMAGETYP" Then
                Im.f = ParmStr
            End If

            If KeywordStr = "SITELAT" Then
                Im.SiteLatStr = ParmStr
            End If

            If KeywordStr = "SITELONG" Then
                Im.SiteLongStr = ParmStr
            End If

            If KeywordStr = "ROTATANG" Then
                If IsNumeric(ParmStr) Then
                    Im.RotationAngle = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric ROTATANG parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CRPIX1" Then
                If IsNumeric(ParmStr) Then
                    Im.CRPIX1 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CRPIX1 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CRPIX2" Then
                If IsNumeric(ParmStr) Then
                    Im.CRPIX2 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CRPIX2 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CRVAL1" Then
                If IsNumeric(ParmStr) Then
                    Im.CRVAL1 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CRVAL1 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CRVAL2" Then
                If IsNumeric(ParmStr) Then
                    Im.CRVAL2 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CRVAL2 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CROTA1" Then
                If IsNumeric(ParmStr) Then
                    Im.CROTA1 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CROTA1 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CROTA2" Then
                If IsNumeric(ParmStr) Then
                    Im.CROTA2 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CROTA2 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CDELT1" Then
                If IsNumeric(ParmStr) Then
                    Im.CDELT1 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CDELT1 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CDELT2" Then
                If IsNumeric(ParmStr) Then
                    Im.CDELT2 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CDELT2 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CD1_1" Then
                If IsNumeric(ParmStr) Then
                    Im.CD1_1 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CD1_1 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CD1_2" Then
                If IsNumeric(ParmStr) Then
                    Im.CD1_2 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CD1_2 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CD2_1" Then
                If IsNumeric(ParmStr) Then
                    Im.CD2_1 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CD2_1 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "CD2_2" Then
                If IsNumeric(ParmStr) Then
                    Im.CD2_2 = CDbl(ParmStr)
                Else
                    ErrorStr = "Non-numeric CD2_2 parameter"
                    Return False
                End If
            End If

            If KeywordStr = "SUBRECT" Then
                Im.SubRectStr = ParmStr
            End If

            ' GetKeyWord keeps everything before "=", so HIERARCH keywords arrive with their
            ' prefix and a single space, and are matched in that form.
            If KeywordStr = "HIERARCH TARGET_TCS" Then
                Im.TargetTCSStr = ParmStr
            End If

            If KeywordStr = "HIERARCH ROTANGLE_TCS" Then
                If IsNumeric(ParmStr) Then Im.RotAngleTCS = CDbl(ParmStr)
            End If

            If KeywordStr = "HIERARCH DECOFFST_TCS" Then
                Im.DecOffsetTCSStr = ParmStr
            End If

            If KeywordStr = "HIERARCH RAOFFST_TCS" Then
                Im.RAOffsetTCSStr = ParmStr
            End If

            If KeywordStr = "ZD_TCS" Then
                If IsNumeric(ParmStr) Then Im.ZD = CDbl(ParmStr)
            End If

            If KeywordStr = "HIERARCH FILENAME_C" Then
                Im.FileNameTCS = ParmStr
            End If

            If KeywordStr = "HIERARCH FILTER_FNAME" Then
                Im.FilterName = ParmStr
            End If
        Next i
        ' Field size is derived only when IMAGESZX or IMAGESZY is missing or zero. Focal length
        ' and pixel sizes are used first, and the plate scale serves as the fallback.
        If Im.ImageSizeX = 0.0 Or Im.ImageSizeY = 0.0 Then
            If Im.FocalLength > 0.0 And Im.XPixSize > 0.0 And Im.YPixSize > 0.0 Then
                ' Example: XPixSize = 9, N1 = 1000 and FocalLength = 2000 give 3.4377467707849396
                ' * 9 * 1000 / 2000 ≈ 15.47.
                Im.ImageSizeX = 3.4377467707849396 * Im.XPixSize * Im.N1 / Im.FocalLength
                Im.ImageSizeY = 3.4377467707849396 * Im.YPixSize * Im.N2 / Im.FocalLength
            ElseIf Im.XPixSize > 0.0 And Im.YPixSize > 0.0 And Im.PltScale > 0.0 Then
                ' Example: XPixSize = 9, N1 = 1000 and PltScale = 2 give 9 * 1000 * 2 / 60000 =
                ' 0.3.
                Im.ImageSizeX = Im.XPixSize * Im.N1 * Im.PltScale / 60000.0
                Im.ImageSizeY = Im.YPixSize * Im.N2 * Im.PltScale / 60000.0
            End If
        End If
        ' Derived after the loop so that the final RAStr and DecStr, whichever keyword supplied
        ' them, are converted.
        Im.RARad = StringLib.StrToRARad(Im.RAStr)
        Im.DecRad = StringLib.StrToDecRad(Im.DecStr)
        Return True
    End Function


    ''' <summary>
    ''' Splits one 80-character card into an upper-case keyword and a trimmed value, then cuts the
    ''' value at the first "/". The value is returned through ParmStr.
    ''' </summary>
    Private Shared Function GetKeyWord(ByRef S As String, ByRef ParmStr As String) As String
        Dim Loc As Integer
        Dim KeywordStr As String

        ' The first "=" separates keyword from value. This lets long HIERARCH keywords longer than
        ' 8 characters be read whole.
        Loc = InStr(S, "=")
        If Loc > 0 Then
            'Equal sign present. Generally for most keywords
            KeywordStr = UCase(Trim(StringLib.Extract(S, 1, Loc - 1)))
            ParmStr = Trim(StringLib.Extract(S, Loc + 1, 80))
        Else
            'No equal sign. Can occur with HISTORY and COMMENT lines
            KeywordStr = UCase(Trim(StringLib.Extract(S, 1, 8)))
            ' Without "=", the keyword is taken from the first 8 columns and the value from column
            ' 10 on.
            ParmStr = Trim(StringLib.Extract(S, 10, 80))
        End If
        ' Any "/" ends the value, including one inside a quoted string.
        Loc = InStr(ParmStr, "/")
        If Loc > 0 Then
            ParmStr = Trim(StringLib.Extract(ParmStr, 1, Loc - 1))
        Else
            ParmStr = ParmStr
        End If

        Return KeywordStr
    End Function

    ''' <summary>
    ''' Shrinks every large array to a single element so that the memory can be reclaimed, while the
    ''' header fields stay as they are.
    ''' </summary>
    Public Shared Sub KillImage(ByRef Im As ImageType)
        ReDim Im.Data(0, 0)
        ReDim Im.DataMP(0, 0, 0)
        ReDim Im.Header(0)
    End Sub

    'Return True if image was properly loaded
    'Return False if image was not properly loaded
    Public Shared Function ReadFITS(ByVal FullFileName As String, ByRef Im As ImageType, Optional ByRef PB As PictureBox = Nothing, Optional ByVal ReDimMem As Boolean = True, Optional MaxPlanes As Integer = 0) As Boolean
        ' Reads 80-character cards until END, skips to the next 2880-byte boundary, and parses the
        ' cards with GetFITSParms. It checks the sizes against the file length, then decodes the
        ' big-endian pixels for BITPIX 8, 16, 32 or -32 into Data or DataMP, tracking min and max.
        ' Pedestal, the plane sum, the histogram and the levels follow. PB, if given, shows
        ' progress.
        Dim LineLen As Integer = 80
        Dim Nchar As Integer
        Dim Hi As Byte, Lo As Byte, H1 As Byte, H3 As Byte
        ' ReadChars returns a new array each time, so this initial size only matters until the
        ' first read.
        Dim InBuf(300000) As Char
        Dim S As String, ParStr As String = "", Kstr As String = "", ErrorStr As String = ""
        ' Sized far above the 30000-card limit checked in the loop, so indexing never reaches its
        ' end first.
        Dim Head(300000) As String
        Dim I As Integer, J As Integer, Num As Integer
        Dim K As Integer, Value As Double
        Dim j4(3) As Byte

        ' With ReDimMem False the caller's arrays are kept and filled in place. They must already
        ' be at least N1 by N2, and by N3 for cubes.
        If ReDimMem Then ReDim Im.Data(0, 0)
        If ReDimMem Then ReDim Im.DataMP(0, 0, 0)
        ReDim Im.Header(0)
        ' Collecting right after dropping the old pixel arrays frees their memory before the new
        ' ones are allocated.
        GC.Collect()
        Im.StartOfArray = 0

        If File.Exists(FullFileName) Then
            Try
                ' BinaryReader decodes UTF-8 by default. For ASCII headers, 80 characters are 80
                ' bytes, which StartOfArray relies on.
                Dim fs As New BinaryReader(File.Open(FullFileName, System.IO.FileMode.Open, IO.FileAccess.Read))
                ' Each card is parsed as it is read, and the loop ends on the card whose keyword
                ' is END.
                Do While UCase(Kstr) <> "END"
                    InBuf = fs.ReadChars(LineLen)
                    Nchar += LineLen
                    Im.StartOfArray += LineLen
                    ' Nchar is the position within the current 2880-byte header block, which holds
                    ' 36 cards.
                    If Nchar >= 2880 Then Nchar = 0
                    S = New String(InBuf)
                    Head(Num) = S
                    Num += 1
                    Kstr = GetKeyWord(S, ParStr)
                    If Num >= 30000 Then
                        If ShowMessageBox Then MsgBox("Unable to read FITS file, FITS Header exceeds 3000 lines")
                        Return False
                    End If
                Loop

                'Skip rest of Header Block
                If Nchar > 0 Then
                    ' Example: 40 cards use 3200 bytes, leaving Nchar = 320, so 2560 more bytes
                    ' are skipped and StartOfArray becomes 5760.
                    InBuf = fs.ReadChars(2880 - Nchar)
                    Im.StartOfArray += 2880 - Nchar
                End If
                ' Only the cards actually read, including END, are kept on the image.
                ReDim Im.Header(Num)
                Im.NumHeader = Num
                For I = 0 To Num - 1
                    Im.Header(I) = Head(I)
                Next
                If Not GetFITSParms(Im, ErrorStr) Then
                    If ShowMessageBox Then MsgBox("An error occurred reading one of the FITS parameters. Unable to open image: " & ErrorStr)
                    fs.Close()
                    Return False
                End If

                If Not Im.Simple Then
                    If ShowMessageBox Then MsgBox("Simple = false")
                    fs.Close()
                    Return False
                End If

                ' Any other BITPIX, including 64 and -64, is rejected here before any pixel is
                ' read.
                If Im.BitsPerPix <> 8 And Im.BitsPerPix <> 16 And Im.BitsPerPix <> -32 And Im.BitsPerPix <> 32 Then
                    If ShowMessageBox Then MsgBox("BitsPerPix = " & Im.BitsPerPix & " is not supported")
                    fs.Close()
                    Return False
                End If

                ' A file without NAXIS3 is read as one plane.
                If Im.N3 = 0 Then Im.N3 = 1

                ' Example: a 10-plane cube with MaxPlanes = 3 reads only the first three planes,
                ' and the rest of the file is left unread.
                If MaxPlanes > 0 Then Im.N3 = Math.Min(MaxPlanes, Im.N3)

                'Image dimensions must be non-negative and the pixel data they describe must be present in the file
                If Im.N1 < 0 Or Im.N2 < 0 Or Im.N3 < 0 Then
                    If ShowMessageBox Then MsgBox("Unable to read FITS file, invalid NAXIS parameters")
                    fs.Close()
                    Return False
                End If
                ' Example: 1000 x 1000 x 1 at 16 bits needs 2,000,000 bytes after StartOfArray.
                ' The check runs before any array is allocated from these sizes.
                Dim BytesNeeded As Long = CLng(Im.N1) * CLng(Im.N2) * CLng(Im.N3) * CLng(Abs(Im.BitsPerPix) \ 8)
                If BytesNeeded > fs.BaseStream.Length - Im.StartOfArray Then
                    If ShowMessageBox Then MsgBox("Unable to read FITS file, image dimensions exceed the data in the file")
                    fs.Close()
                    Return False
                End If

                ' Cubes decode into DataMP and fill Data afterwards; single planes decode straight
                ' into Data.
                If Im.N3 > 1 Then
                    If ReDimMem Then ReDim Im.DataMP(Im.N1 - 1, Im.N2 - 1, Im.N3 - 1)
                    If ReDimMem Then ReDim Im.Data(Im.N1 - 1, Im.N2 - 1)
                    ' Per-plane extremes start at sentinels that any real pixel replaces.
                    ReDim Im.DataMPMin(Im.N3 - 1), Im.DataMPMax(Im.N3 - 1)
                    For I = 0 To Im.N3 - 1
                        Im.DataMPMin(I) = 1.0E+30
                        Im.DataMPMax(I) = -1.0E+30
                    Next
                Else
                    If ReDimMem Then ReDim Im.Data(Im.N1 - 1, Im.N2 - 1)
                    Im.DataMin = 1.0E+30
                    Im.DataMax = -1.0E+30
                End If


                'Process optional 16 bit data stored as BZero + 256 x Hi + Low
                If Im.BitsPerPix = 16 Then
                    For K = 0 To Im.N3 - 1
                        RaiseEvent LoadInProgress(K)
                        For J = 0 To Im.N2 - 1
                            For I = 0 To Im.N1 - 1
                                ' FITS stores the high byte first.
                                Hi = fs.ReadByte
                                Lo = fs.ReadByte
                                'Values need to be inverted to fix problem with Active Silicon driver reading 16 bits FITS file with BZERO=32768
                                'Other FITS readers do not show this problem. The problem is
                                'an inversion of the Bzero value in all pixels. This needs to be undone by adding the byte.
                                Value = Hi
                                ' With BZERO = 32768, the high byte is read as signed. Bytes 80 00
                                ' give 32768 + 256 * -128 + 0 = 0, and 7F FF give 32768 + 32512 +
                                ' 255 = 65535. With any other BZERO the high byte stays unsigned,
                                ' so FF FF gives BZERO + 65535.
                                If Im.BZero = 32768.0 And Value >= 128.0 Then Value = Value - 256.0
                                ' BSCALE is not applied in this 16-bit path, nor in the 8-bit one.
                                Value = Im.BZero + 256.0 * Value + Lo
                                If Im.N3 > 1 Then
                                    Im.DataMP(I, J, K) = CSng(Value)
                                    Im.DataMPMin(K) = Math.Min(Im.DataMPMin(K), Value)
                                    Im.DataMPMax(K) = Math.Max(Im.DataMPMax(K), Value)
                                Else
                                    Im.Data(I, J) = CSng(Value)
                                    Im.DataMin = Math.Min(Im.DataMin, Value)
                                    Im.DataMax = Math.Max(Im.DataMax, Value)
                                End If
                            Next
                            If Not IsNothing(PB) Then
                                ' Redraws every 10 rows. Example: K = 1, J = 50, N2 = 100 and N3 =
                                ' 3 give 100 * 1.5 / 3 = 50 percent.
                                If (J Mod 10) = 0 Then Progress(PB, 100.0 * (K + J / Im.N2) / Im.N3)
                            End If
                        Next
                    Next K
                End If

                'Process optional 8 bit data stored as BZero + 1 x Low
                If Im.BitsPerPix = 8 Then
                    For K = 0 To Im.N3 - 1
                        RaiseEvent LoadInProgress(K)
                        For J = 0 To Im.N2 - 1
                            For I = 0 To Im.N1 - 1
                                Value = fs.ReadByte
                                ' Each unsigned byte (0 to 255) is offset by BZero, and BScale is
                                ' not applied.
                                Value = Im.BZero + Value
                                If Im.N3 > 1 Then
                                    Im.DataMP(I, J, K) = CSng(Value)
                                    Im.DataMPMin(K) = Math.Min(Im.DataMPMin(K), Value)
                                    Im.DataMPMax(K) = Math.Max(Im.DataMPMax(K), Value)
                                Else
                                    Im.Data(I, J) = CSng(Value)
                                    Im.DataMin = Math.Min(Im.DataMin, Value)
                                    Im.DataMax = Math.Max(Im.DataMax, Value)
                                End If
                            Next
                            If Not IsNothing(PB) Then
                                If (J Mod 10) = 0 Then Progress(PB, 100.0 * (K + J / Im.N2) / Im.N3)
                            End If
                        Next
                    Next K
                End If

                'Process optional 32 bit floating point numbers.
                If Im.BitsPerPix = -32 Then
                    For K = 0 To Im.N3 - 1
                        RaiseEvent LoadInProgress(K)
                        For J = 0 To Im.N2 - 1
                            For I = 0 To Im.N1 - 1
                                ' The big-endian bytes are placed in reverse order so that
                                ' BitConverter, which reads the machine's little-endian order,
                                ' sees the right float.
                                j4(3) = fs.ReadByte : j4(2) = fs.ReadByte : j4(1) = fs.ReadByte : j4(0) = fs.ReadByte
                                Value = BitConverter.ToSingle(j4, 0) * Im.BScale + Im.BZero
                                If Im.N3 > 1 Then
                                    Im.DataMP(I, J, K) = CSng(Value)
                                    Im.DataMPMin(K) = Math.Min(Im.DataMPMin(K), Value)
                                    Im.DataMPMax(K) = Math.Max(Im.DataMPMax(K), Value)
                                Else
                                    Im.Data(I, J) = CSng(Value)
                                    Im.DataMin = Math.Min(Im.DataMin, Value)
                                    Im.DataMax = Math.Max(Im.DataMax, Value)
                                End If
                            Next
                            If Not IsNothing(PB) Then
                                If (J Mod 10) = 0 Then Progress(PB, 100.0 * (K + J / Im.N2) / Im.N3)
                            End If
                        Next
                    Next K
                End If

                'Process optional 32 bit integers. The 32 bit integers are generated by Apogee cameras
                If Im.BitsPerPix = 32 Then
                    For K = 0 To Im.N3 - 1
                        RaiseEvent LoadInProgress(K)
                        For J = 0 To Im.N2 - 1
                            For I = 0 To Im.N1 - 1
                                H1 = fs.ReadByte
                                Hi = fs.ReadByte
                                Lo = fs.ReadByte
                                H3 = fs.ReadByte
                                ' Builds a signed 32-bit integer from four big-endian bytes, with
                                ' only the top byte taken as signed. Example: FF FF FF FE becomes
                                ' -1, then -256, then -256, then -2.
                                Value = H1
                                If Value >= 128.0 Then Value = Value - 256.0
                                Value = (Value * 256.0 + Hi) * 256.0
                                Value = (Value + Lo) * 256.0
                                Value += H3
                                Value = Im.BZero + Im.BScale * Value
                                If Im.N3 > 1 Then
                                    Im.DataMP(I, J, K) = CSng(Value)
                                    Im.DataMPMin(K) = Math.Min(Im.DataMPMin(K), Value)
                                    Im.DataMPMax(K) = Math.Max(Im.DataMPMax(K), Value)
                                Else
                                    Im.Data(I, J) = CSng(Value)
                                    Im.DataMin = Math.Min(Im.DataMin, Value)
                                    Im.DataMax = Math.Max(Im.DataMax, Value)
                                End If
                            Next
                            If Not IsNothing(PB) Then
                                If (J Mod 10) = 0 Then Progress(PB, 100.0 * (K + J / Im.N2) / Im.N3)
                            End If
                        Next
                    Next K
                End If
                ' Clears the progress bar once decoding finishes.
                If Not IsNothing(PB) Then Progress(PB, 0.0)
                ' The file is closed before the pedestal pass, which works only on the arrays
                ' already in memory.
                fs.Close()
                'Handle pedestal correction
                'Fits in Bzero 
                If Im.Pedestal <> 0.0 Then
                    ' Adds Pedestal to every pixel and shifts the stored extremes by the same
                    ' amount, so no rescan is needed.
                    For K = 0 To Im.N3 - 1
                        For J = 0 To Im.N2 - 1
                            For I = 0 To Im.N1 - 1
                                If Im.N3 > 1 Then
                                    Value = Im.DataMP(I, J, K) + Im.Pedestal
                                    Im.DataMP(I, J, K) = CSng(Value)
                                Else
                                    Value = Im.Data(I, J) + Im.Pedestal
                                    Im.Data(I, J) = CSng(Value)
                                End If
                            Next
                        Next
                        If Im.N3 > 1 Then
                            Im.DataMPMin(K) += Im.Pedestal
                            Im.DataMPMax(K) += Im.Pedestal
                        End If
                    Next K
                    If Im.N3 <= 1 Then
                        Im.DataMin += Im.Pedestal
                        Im.DataMax += Im.Pedestal
                    End If
                End If

                'If color data then lets add a normal monochrome array. Need to fix half pixels in the future
                If Im.N3 > 1 Then
                    ' Data becomes the sum over planes. For example, plane values 100, 120 and 90
                    ' give 310, and OpenAnyImageType later replaces that with the average via
                    ' GetMonochrome.
                    For J = 0 To Im.N2 - 1
                        For I = 0 To Im.N1 - 1
                            Value = 0.0
                            For K = 0 To Im.N3 - 1
                                Value += Im.DataMP(I, J, K)
                            Next
                            Im.Data(I, J) = CSng(Value)
                        Next
                    Next
                End If

                ' Zeroing these forgets the previous image's display range before the histogram is
                ' rebuilt.
                Im.HistogramMin = 0
                Im.HistogramMax = 0
                Im.HistDispMin = 0
                Im.HistDispMax = 0
                GetHistogramAuto(Im)
                ' Levels are stretched by one span below the chosen black level and twenty spans
                ' above the white level.
                SetAutoLevels(Im, 1.0, 20.0)
                ' -1 tells subscribers that loading is over.
                RaiseEvent LoadInProgress(-1)
                Return True
            Catch ex As Exception
                If ShowMessageBox Then MsgBox("Unable to read FITS file, exception occured: " & ex.Message)
                RaiseEvent LoadInProgress(-1)
                Return False
            End Try
        Else
            If ShowMessageBox Then MsgBox("Unable to open FITS file. File does not exit.")
            RaiseEvent LoadInProgress(-1)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Replaces Data with the per-pixel mean of all N3 planes and recomputes DataMin and DataMax.
    ''' Single-plane images are left alone.
    ''' </summary>
    Public Shared Sub GetMonochrome(ByRef Im As ImageType)
        Dim I As Integer, J As Integer, K As Integer
        Dim Sum As Double, Value As Double
        If Im.N3 < 2 Then Return
        ReDim Im.Data(Im.N1 - 1, Im.N2 - 1)
        Im.DataMin = 1.0E+30
        Im.DataMax = -1.0E+30
        For I = 0 To Im.N1 - 1
            For J = 0 To Im.N2 - 1
                Sum = 0.0
                For K = 0 To Im.N3 - 1
                    Sum += Im.DataMP(I, J, K)
                Next
                ' Example: planes 100, 120 and 90 give 103.33.
                Value = Sum / Im.N3
                Im.Data(I, J) = CSng(Value)
                Im.DataMin = Math.Min(Im.DataMin, Value)
                Im.DataMax = Math.Max(Im.DataMax, Value)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Copies one plane of DataMP into Data and recomputes the extremes. A single-plane image or a
    ''' plane index at or above N3 leaves everything unchanged.
    ''' </summary>
    Public Shared Sub CopyPlane(ByRef Im As ImageType, ByVal Plane As Integer)
        Dim I As Integer, J As Integer, Value As Double
        If Im.N3 = 1 Or Plane >= Im.N3 Then Exit Sub
        ReDim Im.Data(Im.N1 - 1, Im.N2 - 1)
        Im.DataMin = 1.0E+30
        Im.DataMax = -1.0E+30
        For I = 0 To Im.N1 - 1
            For J = 0 To Im.N2 - 1
                Value = Im.DataMP(I, J, Plane)
                Im.Data(I, J) = CSng(Value)
                Im.DataMin = Math.Min(Im.DataMin, Value)
                Im.DataMax = Math.Max(Im.DataMax, Value)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Chooses bin count, range and sampling step from the image size and pixel type, then builds
    ''' the histogram over Data with GetHistogram.
    ''' </summary>
    Public Shared Sub GetHistogramAuto(ByRef Im As ImageType)
        Dim Npixels As Integer, NBins As Integer, Inc As Integer
        ' MinMax runs first so that the histogram range comes from the current Data.
        MinMax(Im)
        Npixels = Im.N1 * Im.N2
        ' Images under 100 pixels get no histogram, and HaveHistogram keeps whatever value it had.
        If Npixels < 100 Then Return
        ' One bin per 30 pixels, clamped to 100 to 65536. For example, 1000 x 1000 pixels give
        ' 33333 bins.
        NBins = CInt(Npixels / 30)
        If NBins > 65536 Then NBins = 65536
        If NBins < 100 Then NBins = 100

        ' DataMin and DataMax are overwritten with the fixed range, so after this call they no
        ' longer hold the measured extremes for 16-bit or 8-bit images.
        If Im.BitsPerPix = 16 Then
            NBins = 65536 'Use special Histogram size of 65536 to do special events for FITS images with 16 bit pixel depths. Doing it this way maintains full 65536 possible 16 bit values without problem
            Im.DataMin = 0.0
            Im.DataMax = 65535.0
        End If

        If Im.BitsPerPix = 8 Then
            NBins = 256 'Use special Histogram size of 256. This is generally for JPEG images and doing it this way maintains full 256 possible 8 bit values without problem
            Im.DataMin = 0.0
            Im.DataMax = 255.0
        End If

        ' Large images are sampled on a sparser grid. Over 2 million pixels every second row and
        ' column is used, and over 6 million every third.
        Inc = 1
        If Npixels > 2000000 Then Inc = 2
        If Npixels > 6000000 Then Inc = 3
        GetHistogram(Im, NBins, Im.DataMin, Im.DataMax, Inc)
    End Sub


    ''' <summary>
    ''' Counts Data into NBins equal-width bins between Min and Max. Values outside the range land
    ''' in the end bins, and NaN pixels are skipped.
    ''' </summary>
    Public Shared Sub GetHistogram(ByRef Im As ImageType, Optional ByVal NBins As Integer = 65536, Optional ByVal Min As Double = 0.0, Optional ByVal Max As Double = 65536.0, Optional ByVal Inc As Integer = 1)
        Dim Dum As Double
        Dim I As Integer, J As Integer, DI As Double
        ' Min = Max would divide by zero, so the routine returns and the previous histogram stays
        ' in place.
        If Min = Max Then Exit Sub
        ReDim Im.Histogram(NBins)
        Im.HistogramMin = Min
        Im.HistogramMax = Max

        Trace.WriteLine("GetHistogram: HistogramMin, HistogramMax = " & Im.HistogramMin & "  " & Im.HistogramMax)
        Im.NBins = NBins
        Im.HistogramTotal = 0

        For I = 0 To Im.N1 - 1 Step Inc
            For J = 0 To Im.N2 - 1 Step Inc
                Dum = Im.Data(I, J)
                If Double.IsNaN(Dum) Then Continue For
                ' Bin index is Round((v - Min) / (Max - Min) * NBins). Example: Min = 0, Max =
                ' 65535 and NBins = 65536 put 100 in bin 100, while 65535 maps to 65536 and is
                ' clamped to 65535.
                DI = (Dum - Min) / (Max - Min)
                DI = Round(DI * NBins)
                If DI < 0.0 Then DI = 0.0
                If DI > NBins - 1 Then DI = NBins - 1
                Im.Histogram(CInt(DI)) += 1
                Im.HistogramTotal += 1
            Next
        Next
        ' GetHistogramLevels reads this flag to decide whether it must build a histogram first.
        Im.HaveHistogram = True
    End Sub

    'Set black and white level
    Public Shared Sub SetHistogramLevels(ByRef Im As ImageType, ByVal P1 As Double, ByVal P2 As Double)
        ' Picks black and white levels from histogram percentiles and stores them on the image as
        ' the levels in use.
        Dim BL As Double, WL As Double
        GetHistogramLevels(Im, P1, P2, BL, WL)
        Im.BL = BL
        Im.WL = WL
        Im.HaveLevels = True
        Exit Sub

    End Sub


    ''' <summary>
    ''' Walks the cumulative histogram from the bottom until the fraction P1 / 100 is reached, which
    ''' gives the black bin. It then walks from the top until (100 - P2) / 100 is covered, which
    ''' gives the white bin. Both bins are converted to intensities.
    ''' </summary>
    Public Shared Sub GetHistogramLevels(ByRef Im As ImageType, ByVal P1 As Double, ByVal P2 As Double, ByRef BL As Double, ByRef WL As Double)
        ' Builds a histogram on demand. If the image has fewer than 100 pixels, none is built and
        ' the loops below read whatever Histogram holds.
        If Not Im.HaveHistogram Then GetHistogramAuto(Im)


        Dim SumP As Single, SumT As Single
        Dim I As Long

        'Use P1 parameter to select black level
        I = -1
        SumP = 0.0
        SumT = 0.0
        ' Example: with P1 = 20, bins are added until at least 20 percent of HistogramTotal is
        ' covered, and BL is the last bin added.
        Do While (SumT < P1 / 100.0) And (I < Im.NBins - 1)
            I += 1
            SumP += Im.Histogram(I)
            SumT = SumP / Im.HistogramTotal
        Loop
        ' With P1 = 0 the loop does not run and BL stays at bin -1, one bin width below
        ' HistogramMin after conversion.
        BL = I

        'Use P2 parameter to select white level
        I = Im.NBins
        SumP = 0.0
        SumT = 0.0
        ' Starts just above the top bin and moves down until the upper (100 - P2) percent is
        ' covered.
        Do While (SumT < (100.0 - P2) / 100.0) And I > 0
            I = I - 1
            SumP += Im.Histogram(I)
            SumT = SumP / Im.HistogramTotal
        Loop
        WL = I
        Trace.WriteLine("GetHistogramLevels: BL, WL, Nbins, HistogramMax, HistogramMin = " & BL & "  " & WL & "  " & Im.NBins & "  " & Im.HistogramMax & "  " & Im.HistogramMin)
        'BL and WL are bin numbers [0:NBins-1], convert to intensity
        BL = Im.HistogramMin + BL * (Im.HistogramMax - Im.HistogramMin) / (Im.NBins - 1.0)
        ' The conversion divides by NBins - 1, while GetHistogram mapped with NBins. For the
        ' 16-bit case (range 0 to 65535, 65536 bins) bin number and intensity coincide.
        WL = Im.HistogramMin + WL * (Im.HistogramMax - Im.HistogramMin) / (Im.NBins - 1.0)
    End Sub


    'Progress from 0 to 100
    Public Shared Sub Progress(ByRef PB As PictureBox, ByVal Progress As Double)
        ' Draws a fresh bitmap with a blue bar covering Progress percent of the width and assigns
        ' it to the PictureBox.
        Dim BlueBrush As SolidBrush = New SolidBrush(Color.Blue)

        Dim bmp As Bitmap = New Bitmap(PB.Width, PB.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim I As Integer, N1 As Integer, N2 As Integer

        N1 = PB.Width
        N2 = PB.Height
        ' Example: a 200-pixel-wide box at 25 percent gives I = 50 and a 49-pixel-wide bar.
        I = CInt(N1 * (Progress / 100.0))

        Graphics.FromImage(bmp).FillRectangle(BlueBrush, 0, 0, I - 1, N2 - 1)
        PB.Image = bmp
    End Sub

    ''' <summary>
    ''' Tests the pixel nearest to Pos. Math.Round rounds halves to even, so X = 99.5 becomes 100
    ''' and lies outside when N1 = 100, while 98.5 becomes 98.
    ''' </summary>
    Public Shared Function IsInside(ByRef Im As ImageType, ByVal Pos As MathLib.Vect2) As Boolean
        If Round(Pos.X) >= 0.0 And Round(Pos.X) < Im.N1 And _
           Round(Pos.Y) >= 0.0 And Round(Pos.Y) < Im.N2 Then
            IsInside = True
        Else
            IsInside = False
        End If
    End Function

    ''' <summary>
    ''' Same rounding test as the vector overload, for separate coordinates.
    ''' </summary>
    Public Shared Function IsInside(ByRef Im As ImageType, ByVal X As Double, ByVal Y As Double) As Boolean
        If Round(X) >= 0.0 And Round(X) < Im.N1 And _
           Round(Y) >= 0.0 And Round(Y) < Im.N2 Then
            IsInside = True
        Else
            IsInside = False
        End If
    End Function

    ''' <summary>
    ''' Direct bounds test for integer pixel coordinates.
    ''' </summary>
    Public Shared Function IsInside(ByRef Im As ImageType, ByVal X As Integer, ByVal Y As Integer) As Boolean
        If X >= 0 And X < Im.N1 And _
           Y >= 0 And Y < Im.N2 Then
            IsInside = True
        Else
            IsInside = False
        End If
    End Function

    'Histogram stretch where invisible StretchLo and StretchHi points are 
    Public Shared Sub SetAutoLevels(ByRef ImageData As ImageType, ByVal StretchLo As Double, ByVal StretchHi As Double)
        ' Finds the 20th and 80th percentile levels, or a wider pair when those collapse to one
        ' value. It then pushes the black level StretchLo spans down and the white level StretchHi
        ' spans up, clamped to the histogram range.
        Dim WL As Double, BL As Double
        Dim HistSpan As Double

        'Roughly center the image
        'WARNING. The Get histogram default values need to cover all possible values, do not change them. These numbers
        'seem to conflict with proper centering of image in the histogram display.
        GetHistogramLevels(ImageData, 20, 80, BL, WL)
        ' A flat image can put both percentiles in the same bin, so the range widens in steps:
        ' 10/90, then 3/97, then 1/99.
        If BL = WL Then
            GetHistogramLevels(ImageData, 10, 90, BL, WL)
        End If
        If BL = WL Then GetHistogramLevels(ImageData, 3, 97, BL, WL)
        If BL = WL Then GetHistogramLevels(ImageData, 1, 99, BL, WL)
        ' Example: BL = 100 and WL = 200 with StretchLo = 1 and StretchHi = 20 give BL = 0 and WL
        ' = 2200, each then clamped to HistogramMin or HistogramMax.
        HistSpan = WL - BL
        BL -= StretchLo * HistSpan
        If BL < ImageData.HistogramMin Then BL = ImageData.HistogramMin
        ImageData.BL = BL
        WL += StretchHi * HistSpan
        If WL > ImageData.HistogramMax Then WL = ImageData.HistogramMax
        ImageData.WL = WL
        ImageData.HaveLevels = True
    End Sub

    'Find the min and max values for the image. These are NOT limited by the Histogram values,
    'and are the real thing.
    Public Shared Sub MinMax(ByRef ImageData As ImageLib.ImageType)
        ' Scans Data over N1 by N2 only, not DataMP. With N1 or N2 at 0, the sentinels 1E+30 and
        ' -1E+30 are stored.
        Dim Min As Double = 1.0E+30, Max As Double = -1.0E+30, A As Double
        Dim I As Integer, J As Integer
        For I = 0 To ImageData.N1 - 1
            For J = 0 To ImageData.N2 - 1
                A = ImageData.Data(I, J)
                Min = Math.Min(Min, A)
                Max = Math.Max(Max, A)
            Next
        Next
        ImageData.DataMin = Min
        ImageData.DataMax = Max
    End Sub

    ''' <summary>
    ''' Writes to Im1 the median of each interior pixel and its four edge neighbours. Im1.Data is
    ''' reallocated, so its one-pixel border is 0, and DataMin and DataMax cover only interior
    ''' pixels.
    ''' </summary>
    Public Shared Sub Median5(ByRef Im0 As ImageType, ByRef Im1 As ImageType)
        Dim A As Double, B As Double, C As Double, D As Double, E As Double
        Dim N1 As Integer, N2 As Integer, Min As Double = 1.0E+30, Max As Double = -1.0E+30
        Dim I As Integer, J As Integer

        N1 = Im0.N1
        N2 = Im0.N2
        Im1.N1 = N1
        Im1.N2 = N2
        ReDim Im1.Data(N1 - 1, N2 - 1)

        For I = 1 To N1 - 2
            For J = 1 To N2 - 2
                A = Im0.Data(I - 1, J)
                B = Im0.Data(I + 1, J)
                C = Im0.Data(I, J - 1)
                D = Im0.Data(I, J + 1)
                E = Im0.Data(I, J)
                ' A compare-exchange network of seven swaps. The first four push the smallest and
                ' largest of A, B, D and E into A and E, which cannot be the median of five. The
                ' last three sort B, C and D, so C ends as the median.
                If A > B Then
                    Dim Temp As Double
                    Temp = A : A = B : B = Temp
                End If
                If D > E Then
                    Dim Temp As Double
                    Temp = D : D = E : E = Temp
                End If
                If A > D Then
                    Dim Temp As Double
                    Temp = A : A = D : D = Temp
                End If
                If B > E Then
                    Dim Temp As Double
                    Temp = B : B = E : E = Temp
                End If
                If B > C Then
                    Dim Temp As Double
                    Temp = B : B = C : C = Temp
                End If
                If C > D Then
                    Dim Temp As Double
                    Temp = C : C = D : D = Temp
                End If
                If B > C Then
                    Dim Temp As Double
                    Temp = B : B = C : C = Temp
                End If
                Im1.Data(I, J) = CSng(C)
                Max = Math.Max(Max, C)
                Min = Math.Min(Min, C)
            Next
        Next
        Im1.DataMax = Max
        Im1.DataMin = Min
    End Sub

    ''' <summary>
    ''' Subtracts the dark frame pixel by pixel. It returns False without changing anything when the
    ''' width, height or plane count differ, with NAxis below 3 counting as one plane.
    ''' </summary>
    Public Shared Function DarkSubtract(ByRef Im0 As ImageType, ByRef Dark As ImageType) As Boolean
        Dim N1 As Integer = Im0.N1
        Dim N2 As Integer = Im0.N2
        Dim N1D As Integer = Dark.N1
        Dim N2D As Integer = Dark.N2
        Dim I As Integer, J As Integer
        Dim Max As Double, Min As Double
        Dim N3 As Integer = Im0.N3
        ' A stale N3 on a two-axis image is ignored, so such images are compared as single planes.
        If Im0.NAxis < 3 Then N3 = 1
        Dim K As Integer, N3D As Integer = Dark.N3
        If Dark.NAxis < 3 Then N3D = 1
        If N1 <> N1D Or N2 <> N2D Or N3 <> N3D Then
            DarkSubtract = False
            Exit Function
        End If
        Max = -1.0E+30
        Min = 1.0E+30
        If N3 = 1 Then
            For I = 0 To N1 - 1
                For J = 0 To N2 - 1
                    Im0.Data(I, J) = Im0.Data(I, J) - Dark.Data(I, J)
                    Max = Math.Max(Max, Im0.Data(I, J))
                    Min = Math.Min(Min, Im0.Data(I, J))
                Next
            Next
            Im0.DataMax = Max
            Im0.DataMin = Min
        Else
            For K = 0 To N3 - 1
                For I = 0 To N1 - 1
                    For J = 0 To N2 - 1
                        ' Cubes are corrected plane by plane, and Data is then rebuilt as the
                        ' plane average by GetMonochrome.
                        Im0.DataMP(I, J, K) = Im0.DataMP(I, J, K) - Dark.DataMP(I, J, K)
                    Next
                Next
            Next
            GetMonochrome(Im0)
            MinMax(Im0)
        End If
        DarkSubtract = True
    End Function

    ''' <summary>
    ''' Divides Data by the flat pixel by pixel. It does not touch DataMP and checks only width and
    ''' height. A zero in the flat gives an infinite result, which FlatNormalize's floor of 0.2
    ''' avoids for flats passed through it.
    ''' </summary>
    Public Shared Function FlatDivide(ByRef Im0 As ImageType, ByRef Flat As ImageType) As Boolean
        Dim N1 As Integer = Im0.N1
        Dim N2 As Integer = Im0.N2
        Dim N1D As Integer = Flat.N1
        Dim N2D As Integer = Flat.N2
        Dim I As Integer, J As Integer
        Dim Max As Double, Min As Double
        If N1 <> N1D Or N2 <> N2D Then
            FlatDivide = False
            Exit Function
        End If
        Max = -1.0E+30
        Min = 1.0E+30
        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                Im0.Data(I, J) = Im0.Data(I, J) / Flat.Data(I, J)
                Max = Math.Max(Max, Im0.Data(I, J))
                Min = Math.Min(Min, Im0.Data(I, J))
            Next
        Next
        Im0.DataMax = Max
        Im0.DataMin = Min
        FlatDivide = True
    End Function

    ''' <summary>
    ''' Scales the flat to a mean of 1, then raises any value at or below 0.2 to 0.2. Example: with
    ''' a mean of 20000, a pixel of 3000 gives 0.15 and is stored as 0.2.
    ''' </summary>
    Public Shared Sub FlatNormalize(ByRef Flat As ImageType)
        Dim N1 As Integer = Flat.N1
        Dim N2 As Integer = Flat.N2
        Dim I As Integer, J As Integer
        Dim Max As Double, Min As Double, Sum As Double, N As Double, A As Double
        Max = -1.0E+30
        Min = 1.0E+30
        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                Sum += Flat.Data(I, J)
                N += 1.0
            Next
        Next
        ' An empty flat leaves N at 0, so the mean and all scaled values become NaN.
        Sum /= N

        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                A = Flat.Data(I, J) / Sum
                If A > 0.2 Then
                    Flat.Data(I, J) = CSng(A)
                Else
                    Flat.Data(I, J) = 0.2F
                End If
                Max = Math.Max(Max, Flat.Data(I, J))
                Min = Math.Min(Min, Flat.Data(I, J))
            Next
        Next
        Flat.DataMax = Max
        Flat.DataMin = Min
    End Sub

    ''' <summary>
    ''' Replaces each interior pixel with the middle entry of its 3 x 3 neighbourhood after sorting.
    ''' The border of Im1 stays 0.
    ''' </summary>
    Public Shared Sub Median3X3(ByRef Im0 As ImageType, ByRef Im1 As ImageType)
        Dim V(8) As Double, N1 As Integer, N2 As Integer, Max As Double = -1.0E+30, Min As Double = 1.0E+30
        Dim I As Integer, J As Integer

        N1 = Im0.N1
        N2 = Im0.N2
        Im1.N1 = N1
        Im1.N2 = N2
        ReDim Im1.Data(N1 - 1, N2 - 1)

        For I = 1 To N1 - 2
            For J = 1 To N2 - 2
                V(0) = Im0.Data(I - 1, J)
                V(1) = Im0.Data(I + 1, J)
                V(2) = Im0.Data(I, J - 1)
                V(3) = Im0.Data(I, J + 1)
                V(4) = Im0.Data(I, J)
                V(5) = Im0.Data(I - 1, J - 1)
                V(6) = Im0.Data(I + 1, J - 1)
                V(7) = Im0.Data(I - 1, J + 1)
                V(8) = Im0.Data(I + 1, J + 1)
                ' V(4) is the middle position of the nine-entry array once MathLib.Sort has
                ' ordered it.
                MathLib.Sort(V, 8)
                Im1.Data(I, J) = CSng(V(4))
                Max = Math.Max(Max, V(4))
                Min = Math.Min(Min, V(4))
            Next
        Next
        Im1.DataMax = Max
        Im1.DataMin = Min
    End Sub

    ''' <summary>
    ''' Assigning Im0 to the result copies the reference to the same Data array. Replacements are
    ''' therefore written into Im0.Data as well, and later pixels in the scan see neighbours that
    ''' were already replaced.
    ''' </summary>
    Public Shared Function HotPixelFilter(ByRef Im0 As ImageType, Optional ByVal Threshold As Double = 5.0) As ImageType
        Dim I As Integer, J As Integer, N1 As Integer = Im0.N1, N2 As Integer = Im0.N2
        Dim Max As Double, Avg As Double
        HotPixelFilter = Im0
        For I = 1 To N1 - 2
            For J = 1 To N2 - 2
                Max = Im0.Data(I - 1, J)
                Max = Math.Max(Max, Im0.Data(I + 1, J))
                Max = Math.Max(Max, Im0.Data(I, J - 1))
                Max = Math.Max(Max, Im0.Data(I, J + 1))
                Max = Math.Max(Max, Im0.Data(I + 1, J + 1))
                Max = Math.Max(Max, Im0.Data(I - 1, J + 1))
                Max = Math.Max(Max, Im0.Data(I + 1, J - 1))
                Max = Math.Max(Max, Im0.Data(I - 1, J - 1))
                ' A pixel is replaced by the mean of its eight neighbours only when it exceeds
                ' their maximum by more than Threshold percent. Example: with a neighbour maximum
                ' of 1000 and Threshold = 5, it must be above 1050.
                If Im0.Data(I, J) > Max * (1.0 + Threshold / 100.0) Then
                    Avg = Im0.Data(I - 1, J) + Im0.Data(I + 1, J) + Im0.Data(I, J - 1) + Im0.Data(I, J + 1)
                    Avg += Im0.Data(I + 1, J + 1) + Im0.Data(I - 1, J + 1) + Im0.Data(I + 1, J - 1) + Im0.Data(I - 1, J - 1)
                    Avg /= 8.0
                    HotPixelFilter.Data(I, J) = CSng(Avg)
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Like HotPixelFilter but with a statistical test. It shares the same Data array with Im0, so
    ''' replacements feed into later neighbourhoods.
    ''' </summary>
    Public Shared Function HotPixelFilterSD(ByRef Im0 As ImageType, Optional ByVal Sigma As Double = 4.0) As ImageType
        Dim I As Integer, J As Integer, N1 As Integer = Im0.N1, N2 As Integer = Im0.N2
        Dim Sum As Double, Sum2 As Double, Value As Double, Avg As Double, N As Double, SD As Double
        HotPixelFilterSD = Im0
        For I = 1 To N1 - 2
            For J = 1 To N2 - 2
                Sum = 0 : Sum2 = 0 : N = 0
                For II = -1 To +1
                    For JJ = -1 To +1
                        If II = 0 And JJ = 0 Then Continue For
                        Value = Im0.Data(I + II, J + JJ)
                        Sum += Value
                        Sum2 += Value * Value
                        N += 1
                    Next
                Next
                Avg = Sum / N
                ' Population variance of the eight neighbours. When it is not positive it is left
                ' unrooted, so the threshold reduces to about the average.
                SD = Sum2 / N - Avg * Avg
                If SD > 0.0 Then
                    SD = Math.Sqrt(SD)
                End If
                ' Example: neighbour average 100, SD 5 and Sigma = 4 replace the pixel only if it
                ' exceeds 120.
                If Im0.Data(I, J) > Avg + Sigma * SD Then
                    HotPixelFilterSD.Data(I, J) = CSng(Avg)
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Shares Data with Im0 as the hot-pixel filters do. A pixel strictly below every neighbour,
    ''' with no margin, is replaced by the mean of its eight neighbours.
    ''' </summary>
    Public Shared Function ColdPixelFilter(ByRef Im0 As ImageType) As ImageType
        Dim I As Integer, J As Integer, N1 As Integer = Im0.N1, N2 As Integer = Im0.N2
        Dim Min As Double, Avg As Double
        ColdPixelFilter = Im0
        For I = 1 To N1 - 2
            For J = 1 To N2 - 2
                Min = Im0.Data(I - 1, J)
                Min = Math.Min(Min, Im0.Data(I + 1, J))
                Min = Math.Min(Min, Im0.Data(I, J - 1))
                Min = Math.Min(Min, Im0.Data(I, J + 1))
                Min = Math.Min(Min, Im0.Data(I + 1, J + 1))
                Min = Math.Min(Min, Im0.Data(I - 1, J + 1))
                Min = Math.Min(Min, Im0.Data(I + 1, J - 1))
                Min = Math.Min(Min, Im0.Data(I - 1, J - 1))
                If Im0.Data(I, J) < Min Then
                    Avg = Im0.Data(I - 1, J) + Im0.Data(I + 1, J) + Im0.Data(I, J - 1) + Im0.Data(I, J + 1)
                    Avg += Im0.Data(I + 1, J + 1) + Im0.Data(I - 1, J + 1) + Im0.Data(I + 1, J - 1) + Im0.Data(I - 1, J - 1)
                    Avg /= 8.0
                    ColdPixelFilter.Data(I, J) = CSng(Avg)
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Computes a running percentile background on a subsampled grid using a sliding 1000-bin
    ''' histogram. It then expands that grid back to full size, either as the background itself or
    ''' subtracted from Im0.
    ''' </summary>
    Public Shared Sub LargeMedianFilter(ByRef Im0 As ImageType, ByRef Im1 As ImageType, ByVal R As Integer, Optional ByVal Percentile As Double = 50.0, Optional ByVal SubtractBackground As Boolean = False)
        Dim Histogram(100000) As Integer, NumPix As Integer, Nx As Integer, Ny As Integer
        Dim I As Integer, J As Integer, II As Integer, JJ As Integer, IHi As Integer, JLo As Integer, JHi As Integer
        Dim K As Integer, L As Integer, Hmax As Double, Hmin As Double, HRange As Double
        Dim N1 As Integer, N2 As Integer, ndx As Integer, ndy As Integer, Median As Double(,), BG As Double(,), AveBG As Double
        N1 = Im0.N1
        N2 = Im0.N2
        ' The subsampling step is about one per 1000 pixels, at least 1, and the same on both
        ' axes. Example: 3000 x 2000 gives ndx = 3 and ndy = 2, and both become 3.
        ndx = CInt(N1 / 1000)
        If ndx < 1 Then ndx = 1
        ndy = CInt(N2 / 1000)
        If ndy < 1 Then ndy = 1
        If ndy > ndx Then ndx = ndy
        If ndx > ndy Then ndy = ndx
        Dim NA As Integer, NB As Integer
        NA = R
        NB = 1000
        Dim M As Integer = 1000

        ' The histogram range comes from the 0 and 99.5 percentiles of Im0, so a few bright stars
        ' do not stretch it.
        GetHistogramLevels(Im0, 0, 99.5, Hmin, Hmax)

        Trace.WriteLine("Hmin, Hmax = " & Hmin & "  " & Hmax)
        ' The range is doubled and shifted down by a quarter of the new range, but not below 0.
        ' Example: Hmin = 1000 and Hmax = 1500 give HRange = 1000, Hmin = 750 and Hmax = 1750.
        HRange = 2 * (Hmax - Hmin)
        If HRange <= 0 Then HRange = 1.0
        Hmin -= HRange / 4
        If Hmin < 0.0 Then Hmin = 0.0
        Hmax = Hmin + HRange

        Nx = CInt(N1 / ndx)
        Ny = CInt(N2 / ndy)
        ' Median holds the point samples Im0.Data(I * ndx, J * ndy), not block averages.
        ReDim Median(Nx, Ny)
        ReDim BG(Nx, Ny)
        For I = 0 To Nx - 1
            For J = 0 To Ny - 1
                Median(I, J) = Im0.Data(I * ndx, J * ndy)
            Next
        Next

        ' bring the first column in the histogram
        For I = 0 To Nx - 1
            ' Clears bins 0 to NB, which covers every bin 0 to M - 1 used below.
            For L = 0 To NB
                Histogram(L) = 0
            Next
            NumPix = 0
            J = 0
            ' The window spans I - NA to I + NA across and starts at J = 0 covering rows 0 to NA,
            ' clipped to the grid.
            For II = -NA To NA
                IHi = I + II
                If IHi >= 0 And IHi < Nx Then
                    For JJ = 0 To NA
                        JHi = J + JJ
                        If JHi >= 0 And JHi < Ny Then
                            ' Value to bin: Round((v - Hmin) / HRange * 1000), clamped to 0 to
                            ' 999. Example: 1250 with Hmin = 750 and HRange = 1000 goes to bin
                            ' 500.
                            K = CInt(((Median(IHi, JHi)) - Hmin) / HRange * M)
                            If K < 0 Then K = 0
                            If K > M - 1 Then K = M - 1
                            Histogram(K) += 1
                            NumPix += 1
                        End If
                    Next
                End If
            Next
            'Find median for each column
            BG(I, 0) = FindHistogramMedian(Histogram, CInt(Hmin), CInt(Hmax), NumPix, M, Percentile)
            ' Sliding down one step removes the row that left the window and adds the new row, so
            ' each step updates 2NA + 1 bins at most instead of rebuilding the histogram.
            For J = 1 To Ny - 1
                ' Example: NA = 2 and J = 5 remove row 2 and add row 7, keeping rows 3 to 7 in the
                ' window.
                JLo = J - (NA + 1)
                JHi = J + NA
                For II = -NA To NA
                    IHi = I + II
                    If IHi >= 0 And IHi < Nx Then
                        ' subtract off the bottom row that is falling off the circle
                        If JLo >= 0 And JLo < Ny Then
                            K = CInt(((Median(IHi, JLo)) - Hmin) / HRange * M)
                            If K < 0 Then K = 0
                            If K > M - 1 Then K = M - 1
                            Histogram(K) -= 1
                            NumPix -= 1
                        End If
                        ' add top row
                        If JHi >= 0 And JHi < Ny Then
                            K = CInt(((Median(IHi, JHi)) - Hmin) / HRange * M)
                            If K < 0 Then K = 0
                            If K > M - 1 Then K = M - 1
                            Histogram(K) += 1
                            NumPix += 1
                        End If
                    End If
                Next
                ' The window percentile becomes the background at grid point (I, J).
                BG(I, J) = FindHistogramMedian(Histogram, CInt(Hmin), CInt(Hmax), NumPix, M, Percentile)
            Next
        Next

        ReDim Im1.Data(N1 - 1, N2 - 1)
        Im1.N1 = N1
        Im1.N2 = N2

        If Not SubtractBackground Then
            For I = 0 To N1 - 1
                For J = 0 To N2 - 1
                    ' Each full-resolution pixel takes the background of its grid block by integer
                    ' division, a nearest-block expansion without interpolation.
                    II = I \ ndx
                    JJ = J \ ndy
                    Im1.Data(I, J) = CSng(BG(II, JJ))
                    AveBG += BG(II, JJ)
                Next
            Next
        Else
            For I = 0 To N1 - 1
                For J = 0 To N2 - 1
                    II = I \ ndx
                    JJ = J \ ndy
                    Im1.Data(I, J) = CSng(Im0.Data(I, J) - BG(II, JJ))
                    AveBG += BG(II, JJ)
                Next
            Next

        End If
        ' AveBG is the mean background over every output pixel, whichever mode was chosen.
        AveBG /= N1 * N2
        Im1.AveBG = AveBG
        MinMax(Im1)
        ' The histogram and levels are rebuilt so that Im1 is ready to display.
        GetHistogramAuto(Im1)
    End Sub

    'Returns value of the percentile of array A. Sets entry in histogram where the percentile value is located.
    Private Shared Function FindHistogramMedian(ByVal Histogram As Integer(), ByVal N1 As Integer, ByVal N2 As Integer, ByVal N As Integer, ByVal Nbins As Integer, ByVal Percentile As Double) As Double
        ' Walks the bins until the cumulative count reaches the requested share of N, then maps
        ' the bin index linearly onto the range N1 to N2. Here N1 and N2 are the range bounds, not
        ' image sizes.
        Dim NP As Integer, Sum As Integer, Index As Integer
        ' Example: N = 25 and Percentile = 50 give Round(12.5) = 12, because Math.Round takes
        ' halves to even.
        NP = CInt(Round(N * (Percentile) / 100, 0))
        Do While Sum < NP And Index < Nbins
            Sum += Histogram(Index)
            Index += 1
        Loop
        ' Index is one past the bin that reached the target. Example: Index = 500 with a range of
        ' 750 to 1750 and 1000 bins gives 750 + 1000 * 500 / 999 ≈ 1250.5.
        FindHistogramMedian = N1 + (N2 - N1) * CDbl(Index) / (Nbins - 1)
    End Function

    Public Shared Function MakeRGB(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As RGBType
        MakeRGB.R = R
        MakeRGB.G = G
        MakeRGB.B = B
    End Function

    ''' <summary>
    ''' Writes the header cards as text, then appends zero padding to the 2880-byte boundary and the
    ''' big-endian pixel data for BITPIX 16 or -32, also padded to 2880. With UseHeaderArray, the
    ''' sizes are re-read from the existing cards; otherwise the header is rebuilt from the fields.
    ''' </summary>
    Public Shared Sub WriteFITS(ByRef Im As ImageType, ByVal FullFileName As String, Optional ByVal UseHeaderArray As Boolean = False)
        Dim i As Integer, DifX As Integer, FITSLeft As Integer, NumBytes As Integer, PS As Integer
        Dim h As Integer, ByteNumber As Integer, Lo As Integer, Hi As Integer, Hi8 As Byte, Lo8 As Byte
        Dim ByteArray As Byte(), KeywordStr As String, BinWriter As BinaryWriter
        Dim Fstream As System.IO.FileStream, k As Byte
        Dim NumPlanes As Integer, BitsPresent As Boolean, value As Single
        Dim sw As IO.StreamWriter
        If UseHeaderArray And Im.NumHeader > 0 Then
            ' CInt throws on "" if one of these keywords is missing from the existing header.
            Im.NAxis = CInt(GetKeyWordParmStr(Im.Header, Im.NumHeader, "NAXIS"))
            Im.BitsPerPix = CInt(GetKeyWordParmStr(Im.Header, Im.NumHeader, "BITPIX"))
            Im.N1 = CInt(GetKeyWordParmStr(Im.Header, Im.NumHeader, "NAXIS1"))
            Im.N2 = CInt(GetKeyWordParmStr(Im.Header, Im.NumHeader, "NAXIS2"))
            If Im.NAxis = 3 Then Im.N3 = CInt(GetKeyWordParmStr(Im.Header, Im.NumHeader, "NAXIS3"))
        End If
        ' Unset and 32-bit integer types are written as 32-bit float instead.
        If Im.BitsPerPix = 0 Then Im.BitsPerPix = -32
        If Im.BitsPerPix = 32 Then Im.BitsPerPix = -32
        Im.Simple = True
        If Im.NAxis = 3 Then
            NumPlanes = Im.N3
        Else
            NumPlanes = 1
        End If
        If Im.BitsPerPix = 16 Or Im.BitsPerPix = -32 Then BitsPresent = True
        If Not BitsPresent Then
            If ShowMessageBox Then MsgBox("FITS writing error: BitsPerPix must be equal to 16 or -32")
            Exit Sub
        End If
        If Im.N1 <= 0 Or Im.N2 <= 0 Then
            If ShowMessageBox Then MsgBox("FITS writing error: N1 and N2 must be greater than zero")
            Exit Sub
        End If
        ' BSCALE is forced to 1. For float output BZERO is forced to 0, while for 16-bit output it
        ' stays and is used as the offset below.
        Im.BScale = 1.0
        If Im.BitsPerPix = -32 Then Im.BZero = 0.0
        ' The header is rebuilt whenever the caller did not ask to keep it or it is empty, so the
        ' cards match the forced BITPIX, BSCALE and BZERO.
        If Not UseHeaderArray Or Im.NumHeader = 0 Then CreateHeaderFromData(Im)
        ' StreamWriter writes UTF-8 without a byte-order mark, so ASCII cards come out as exactly
        ' 80 bytes each, with no line breaks.
        sw = New IO.StreamWriter(FullFileName, False)
        For i = 0 To Im.NumHeader - 1
            KeywordStr = Im.Header(i)
            sw.Write(KeywordStr)
        Next
        sw.Close()

        Fstream = New FileStream(FullFileName, FileMode.Append, FileAccess.Write)
        BinWriter = New BinaryWriter(Fstream)

        'Pad last block with Byte zeros
        DifX = Im.NumHeader * 80
        ' Example: 19 cards use 1520 bytes, so 1360 zero bytes follow to reach 2880.
        DifX = DifX Mod 2880
        ' A header that is already a multiple of 2880 bytes gets no padding.
        If DifX > 0 And DifX < 2880 Then
            k = 0
            For i = DifX + 1 To 2880
                BinWriter.Write(k)
            Next
        End If
        If Im.BitsPerPix = 16 Then NumBytes = 2 * Im.N1 * Im.N2 * NumPlanes
        If Im.BitsPerPix = -32 Then NumBytes = 4 * Im.N1 * Im.N2 * NumPlanes
        FITSLeft = NumBytes Mod 2880
        ' The pixel block is also rounded up to a multiple of 2880. The padding is allocated
        ' inside ByteArray so that one Write call outputs everything.
        If FITSLeft > 0 Then PS = 2880 - FITSLeft Else PS = 0
        ReDim ByteArray(NumBytes + PS - 1)
        If Im.BitsPerPix = 16 Then
            ByteNumber = 0
            For h = 0 To NumPlanes - 1
                RaiseEvent SaveInProgress(h)
                For J = 0 To Im.N2 - 1
                    For I = 0 To Im.N1 - 1
                        If NumPlanes = 1 Then
                            value = Im.Data(I, J)
                        Else
                            value = Im.DataMP(I, J, h)
                        End If
                        ' Value minus BZero is rounded and wrapped into 0 to 65535 as two's
                        ' complement. Example: BZero = 32768 and value 0 give -32768, then 32768,
                        ' written as 80 00, which ReadFITS decodes back to 0.
                        Lo = CInt(Round(value - Im.BZero))
                        If Lo < 0 Then Lo += 65536
                        Hi = Lo \ 256
                        Lo -= 256 * Hi
                        ' A difference outside -65536 to 65535 leaves Hi outside 0 to 255, and
                        ' CByte then throws.
                        Hi8 = CByte(Hi)
                        Lo8 = CByte(Lo)
                        ByteArray(ByteNumber) = Hi8
                        ByteArray(ByteNumber + 1) = Lo8
                        ByteNumber += 2
                    Next
                Next
            Next
        End If
        If Im.BitsPerPix = -32 Then
            Dim b(3) As Byte
            ByteNumber = 0
            For h = 0 To NumPlanes - 1
                RaiseEvent SaveInProgress(h)
                For J = 0 To Im.N2 - 1
                    For I = 0 To Im.N1 - 1
                        If NumPlanes = 1 Then
                            value = Im.Data(I, J)
                        Else
                            value = Im.DataMP(I, J, h)
                        End If
                        ' BitConverter gives the machine's little-endian order; writing the bytes
                        ' in reverse stores big-endian as FITS expects.
                        b = BitConverter.GetBytes(value)
                        ByteArray(ByteNumber) = b(3)
                        ByteArray(ByteNumber + 1) = b(2)
                        ByteArray(ByteNumber + 2) = b(1)
                        ByteArray(ByteNumber + 3) = b(0)
                        ByteNumber += 4
                    Next
                Next
            Next
        End If
        ' ReDim already zero-filled these bytes; the loop only advances ByteNumber over them.
        If PS > 0 Then
            k = 0
            For i = 1 To PS
                ByteArray(ByteNumber) = k
                ByteNumber += 1

            Next
        End If
        BinWriter.Write(ByteArray)
        BinWriter.Close()
        Fstream.Close()
        RaiseEvent SaveInProgress(-1)
    End Sub

    ''' <summary>
    ''' Adds a circular Gaussian star whose summed brightness is 10 ^ (-(Mag - ZPMag) / 2.5). Its
    ''' sigma is half of RMSDiam, and it is drawn over a box of plus or minus 4 sigma clipped to the
    ''' image.
    ''' </summary>
    Public Shared Sub DrawStarOnImage(ByVal Mag As Double, ByVal ZPMag As Double, ByVal X As Double, ByVal Y As Double, ByVal RMSDiam As Double, ByRef Im As ImageType)

        Dim i As Integer, j As Integer
        Dim ImLo As Integer, ImHi As Integer, JmLo As Integer, JmHi As Integer
        Dim r2 As Double, Val As Double
        Dim Rad As Double, Area As Double, A As Double
        Rad = RMSDiam / 2.0
        ImLo = CInt(X - 4 * Rad)
        If ImLo < 0 Then ImLo = 0
        ImHi = CInt(X + 4 * Rad)
        ' The box is clipped to N1 - 2 on the first axis and to N2 - 1 on the second.
        If ImHi >= Im.N1 - 1 Then ImHi = Im.N1 - 1 - 1
        JmLo = CInt(Y - 4 * Rad)
        If JmLo < 0 Then JmLo = 0
        JmHi = CInt(Y + 4 * Rad)
        If JmHi >= Im.N2 Then
            JmHi = CInt(Im.N2 - 1)
        End If
        ' 2 * PI * sigma^2 is the integral of the unnormalized Gaussian, so dividing by it makes
        ' the added pixel values sum to about the star flux.
        Area = 2.0 * PI * Rad ^ 2
        ' Example: Mag = ZPMag + 2.5 gives a flux of 0.1, and ZPMag itself gives 1.
        Val = 10.0 ^ (-(Mag - ZPMag) / 2.5) / Area
        For i = ImLo To ImHi
            For j = JmLo To JmHi
                r2 = (X - i) ^ 2 + (Y - j) ^ 2
                A = Exp(-r2 / (2.0 * Rad ^ 2))
                Im.Data(i, j) = CSng(Im.Data(i, j) + A * Val)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds a synthetic 16-bit frame. It adds Gaussian noise around 1000 to every pixel, fetches
    ''' catalog stars within the half-diagonal of the field, projects them to pixel positions about
    ''' the frame centre, and draws each one that lands inside with DrawStarOnImage.
    ''' </summary>
    Public Shared Function MakeImageFromUCAC4(ByVal RARad2000 As Double, ByVal DecRad2000 As Double, ByVal Rotation As Double, ByVal N1 As Integer, ByVal N2 As Integer, ByVal XPixSize As Double, ByVal YPixSize As Double, _
                ByVal FL As Double, ByVal ZPMag As Double, ByVal Epoch As Double, ByVal RMSNoise As Double, ByVal RMSDiam As Double) As ImageType
        Dim I As Integer, J As Integer, Num As Integer, RA As Double, Dec As Double
        Dim OnScreen As Boolean
        Dim DX As Double, DY As Double, Rad As Double
        Dim PPos As MathLib.Vect2, MaxMag As Double, FluxRMSNoise As Double, MagRMSNoise As Double, Value As Double
        Dim MaxCatalog As Integer = 250000
        ' The catalog call fills up to MaxCatalog records and reports the real count in Num.
        Dim UC4(MaxCatalog) As UCAC4.UC4Type
        Dim Proj As New Projection(True)
        MakeImageFromUCAC4.N1 = N1
        MakeImageFromUCAC4.N2 = N2
        MakeImageFromUCAC4.XPixSize = XPixSize
        MakeImageFromUCAC4.YPixSize = YPixSize
        MakeImageFromUCAC4.FocalLength = FL
        MakeImageFromUCAC4.JulianEpoch = Epoch
        MakeImageFromUCAC4.RARad = RARad2000
        MakeImageFromUCAC4.DecRad = DecRad2000
        MakeImageFromUCAC4.XBinning = 1
        MakeImageFromUCAC4.YBinning = 1
        MakeImageFromUCAC4.XOriginSubFrame = 0
        MakeImageFromUCAC4.YOriginSubFrame = 0
        MakeImageFromUCAC4.Simple = True
        MakeImageFromUCAC4.BitsPerPix = 16
        MakeImageFromUCAC4.NAxis = 2

        ' Allocated one larger than N1 by N2 in each direction; only 0 to N1 - 1 and 0 to N2 - 1
        ' receive noise.
        ReDim MakeImageFromUCAC4.Data(N1, N2)
        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                Value = MathLib.GaussianRandomVariable(1000.0, RMSNoise)
                MakeImageFromUCAC4.Data(I, J) = CSng(MakeImageFromUCAC4.Data(I, J) + Value)
            Next
        Next

        ' Half the sensor diagonal, with pixel sizes divided by 1000, then divided by the focal
        ' length. This is the search radius passed to the catalog call.
        Rad = Sqrt((CDbl(N1) * XPixSize / 1000.0) ^ 2 + (CDbl(N2) * YPixSize / 1000.0) ^ 2) / 2.0
        Rad = Rad / FL
        Proj.SetProjectionJ2000(RARad2000, DecRad2000, Rotation)
        Proj.SetScreen(0.0, 0.0, FL)

        'Find magntide for a star just at RMSNoise. I will set an arbitrary value of S/N = 10 to get this scale
        FluxRMSNoise = RMSNoise * Sqrt(RMSDiam)
        ' Example: RMSNoise = 10 and RMSDiam = 4 give FluxRMSNoise = 20 and MagRMSNoise ≈ 3.25, so
        ' with ZPMag = 20 the faintest magnitude is about 16.75.
        MagRMSNoise = 2.5 * Log10(FluxRMSNoise)
        MaxMag = ZPMag - MagRMSNoise
        'Set max mag at S/N = 1
        MaxMag *= 1000
        ' Multiplying by 1000 matches the catalog's magnitude units, which is why each star's Mag
        ' is divided by 1000 when drawn.
        Call UCAC4.MakeUC4Catalog(RARad2000, DecRad2000, Rad, CInt(MaxMag), UC4, Num, MaxCatalog)
        For I = 0 To Num - 1
            Call UCAC4.UC4ToRad(UC4(I), Epoch, RA, Dec, 2000.0)
            PPos = Proj.J2000ToScreen(RA, Dec, OnScreen)
            If Not OnScreen Then Continue For
            ' Screen coordinates are scaled by 1000 / pixel size and offset by half the frame, so
            ' (0, 0) on the screen is the image centre.
            DX = PPos.X * 1000.0 / XPixSize + CDbl(N1) / 2.0
            DY = PPos.Y * 1000.0 / YPixSize + CDbl(N2) / 2.0
            ' Stars strictly inside the frame are drawn; those on the lower edges (X or Y equal to
            ' 0) are skipped.
            If DX > 0 And DX < N1 And DY > 0 And DY < N2 Then
                Call DrawStarOnImage(UC4(I).Mag / 1000.0, ZPMag, DX, DY, RMSDiam, MakeImageFromUCAC4)
                J += 1
            End If
        Next
    End Function


    ''' <summary>
    ''' Resamples Im into rows Y1 to Y1 + dY - 1 of the output frame. Each output pixel is
    ''' normalized about the centre, has radial distortion removed and is mapped through the affine
    ''' coefficients of Xform into Im, then interpolated there. Results go to Transformed.Data(I, J
    ''' - Y1), so a caller can split the frame into horizontal bands.
    ''' </summary>
    Public Shared Sub TransformImage(ByVal Im As ImageType, ByVal Transformed As ImageArrayType, ByVal Px As Long, ByVal Y1 As Long, ByVal dY As Long, ByVal Xform As MatchLib.TransformType, Optional ByVal BiCubic As Boolean = False)
        Dim I As Long, J As Long, K As Long, DS As Double
        Dim Xima As Double, Yima As Double, Xl As Double, Yl As Double, P0 As Double, P1 As Double, P2 As Double, DX As Double, DYFrac As Double
        Dim IXim As Double, IYim As Double, Q0 As Double, Q1 As Double, Q2 As Double, Q3 As Double, PX0 As Double, PY As Double, QX As Double, QY As Double
        Dim Poly(3) As Double
        Dim DM As Double, XS As Double, YS As Double, EllSq As Double
        Dim NoDistortion As Boolean

        ' Example: Px = 1000 and Py = 800 give DM = Sqrt(500^2 + 400^2) ≈ 640.3.
        DM = Sqrt((Xform.Px / 2.0) ^ 2 + (Xform.Py / 2.0) ^ 2)  'Magniciation units to pixel half diagonal of image, usually = 1
        If DM = 0.0 Then DM = 1.0
        ' Skipping the distortion step when both coefficients are zero saves work per pixel.
        If Xform.EpsX = 0.0 And Xform.EpsY = 0.0 Then NoDistortion = True
        For I = 0 To Px - 1
            Xima = I
            For J = 0 To dY - 1
                Yima = J + Y1
                'Remove distortion before transform. Distortion parameters estimated during the transformation estimate
                XS = (Xima - Xform.Px / 2.0) / DM
                YS = (Yima - Xform.Py / 2.0) / DM
                If Not NoDistortion Then
                    EllSq = XS ^ 2 + YS ^ 2
                    ' Example: EpsX = 0.1 at EllSq = 0.5 divides XS by 0.95, pushing points
                    ' outward by about 5 percent.
                    XS = XS / (1.0 - Xform.EpsX * EllSq)
                    YS = YS / (1.0 - Xform.EpsY * EllSq)
                End If
                Xl = Xform.A * XS + Xform.B * YS + Xform.U0  'Bi-linear interpolation to Cartesian coordinates
                Yl = Xform.C * XS + Xform.D * YS + Xform.V0

                ' Output pixels that map outside Im keep -1E+30, which marks them as having no
                ' data.
                P0 = -1.0E+30
                ' Int floors, so negative coordinates give negative indices and fail the bounds
                ' test below.
                IXim = Int(Xl)
                IYim = Int(Yl)
                DX = Xl - IXim
                DYFrac = Yl - IYim
                If IXim >= 0 And IXim < Im.N1 - 1 And IYim >= 0 And IYim < Im.N2 - 1 Then

                    If Not BiCubic Then
                        ' Example: Xl = 10.25 gives P1 = 0.75 * Data(10, y) + 0.25 * Data(11, y),
                        ' and DYFrac blends two such rows the same way.
                        P1 = (1.0 - DX) * Im.Data(IXim, IYim) + DX * Im.Data(IXim + 1, IYim)
                        P2 = (1.0 - DX) * Im.Data(IXim, IYim + 1) + DX * Im.Data(IXim + 1, IYim + 1)
                        P0 = (1 - DYFrac) * P1 + DYFrac * P2
                    Else
                        ' The bicubic path needs one extra pixel on each side. Points next to the
                        ' edge fall back to bilinear interpolation.
                        If IXim < 1 Or IYim < 1 Or IXim >= Im.N1 - 2 Or IYim >= Im.N2 - 2 Then
                            P1 = (1.0 - DX) * Im.Data(IXim, IYim) + DX * Im.Data(IXim + 1, IYim)
                            P2 = (1.0 - DX) * Im.Data(IXim, IYim + 1) + DX * Im.Data(IXim + 1, IYim + 1)
                            P0 = (1 - DYFrac) * P1 + DYFrac * P2
                        Else
                            For K = 0 To 3
                                'Interpolate 4 column pixels to the row of interest
                                Q0 = Im.Data(IXim - 1, K + IYim - 1)
                                Q1 = Im.Data(IXim, K + IYim - 1)
                                Q2 = Im.Data(IXim + 1, K + IYim - 1)
                                Q3 = Im.Data(IXim + 2, K + IYim - 1)
                                PX0 = Q0
                                ' Coefficients of the cubic through Q0 to Q3 at positions 0 to 3.
                                ' Evaluating at 1 returns Q1 exactly, as a check.
                                QX = (2.0 * Q3 - 9.0 * Q2 + 18.0 * Q1 - 11.0 * Q0) / 6.0
                                PY = (-Q3 + 4.0 * Q2 - 5.0 * Q1 + 2.0 * Q0) / 2.0
                                QY = (Q3 - 3.0 * Q2 + 3.0 * Q1 - Q0) / 6.0
                                ' DS = 1 + DX evaluates the cubic between Q1 and Q2, which are
                                ' columns IXim and IXim + 1.
                                DS = 1.0 + DX
                                Poly(K) = ((QY * DS + PY) * DS + QX) * DS + PX0
                            Next
                            ' The four row results are interpolated again along y with the same
                            ' cubic, at 1 + DYFrac.
                            PX0 = Poly(0)
                            QX = (2.0 * Poly(3) - 9.0 * Poly(2) + 18.0 * Poly(1) - 11.0 * Poly(0)) / 6.0
                            PY = (-Poly(3) + 4.0 * Poly(2) - 5.0 * Poly(1) + 2.0 * Poly(0)) / 2.0
                            QY = (Poly(3) - 3.0 * Poly(2) + 3.0 * Poly(1) - Poly(0)) / 6.0
                            DS = 1.0 + DYFrac
                            P0 = ((QY * DS + PY) * DS + QX) * DS + PX0
                        End If
                    End If
                End If
                ' Transformed is passed ByVal, but its Data array is shared with the caller, so
                ' the result reaches them.
                Transformed.Data(I, J) = CSng(P0)
            Next
        Next
    End Sub


    'Useful for fix header keywords in images with mixed valued header keywords.
    Public Shared Sub CreateHeaderFromData(ByRef Im As ImageType)
        ' Rebuilds Header from the image fields in a fixed order. Optional cards appear only when
        ' their field holds a value, and END closes the list. NumHeader is set to the number of
        ' cards written, END included.
        Dim KeywordStr As String, NL As Integer
        ' Holds 41 slots. At most 34 cards are written: 19 unconditional ones including END, plus
        ' 15 conditional ones.
        ReDim Im.Header(40)

        NL = 0
        ' Each card is the keyword padded to 8 characters, "= ", the value, then " /" and padding
        ' to 80. String values are written without quotes.
        KeywordStr = StringLib.PadStr(StringLib.PadStr("SIMPLE", 8) & "= T /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("BITPIX", 8) & "= " & Im.BitsPerPix & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("NAXIS", 8) & "= " & Im.NAxis & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("NAXIS1", 8) & "= " & Im.N1 & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("NAXIS2", 8) & "= " & Im.N2 & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        If Im.N3 > 1 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("NAXIS3", 8) & "= " & Im.N3 & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        KeywordStr = StringLib.PadStr(StringLib.PadStr("BSCALE", 8) & "= " & Im.BScale & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("BZERO", 8) & "= " & Im.BZero & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        If Im.Pedestal <> 0.0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("PEDESTAL", 8) & "= " & Im.Pedestal & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.Bias <> 0.0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("BIAS", 8) & "= " & Im.Bias & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.ObjectStr <> "" Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("OBJECT", 8) & "= " & Im.ObjectStr & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.DateObsStr <> "" Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("DATE-OBS", 8) & "= " & Im.DateObsStr & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.JD <> 0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("JD", 8) & "= " & Im.JD & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        ' EXPTIME is written even when unset, in which case it carries -999.
        KeywordStr = StringLib.PadStr(StringLib.PadStr("EXPTIME", 8) & "= " & Im.Exposure & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        ' -1000 separates real temperatures from the -1E+30 "not read" marker.
        If Im.Temperature > -1000.0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("CCD-TEMP", 8) & "= " & Im.Temperature & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.XPixSize > 0.0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("XPIXSZ", 8) & "= " & Im.XPixSize & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.YPixSize > 0.0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("YPIXSZ", 8) & "= " & Im.YPixSize & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.XBinning > 0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("XBINNING", 8) & "= " & Im.XBinning & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.YBinning > 0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("YBINNING", 8) & "= " & Im.YBinning & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        KeywordStr = StringLib.PadStr(StringLib.PadStr("XORGSUBF", 8) & "= " & Im.XOriginSubFrame & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("YORGSUBF", 8) & "= " & Im.YOriginSubFrame & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        If Im.FocalLength > 0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("FOCALLEN", 8) & "= " & Im.FocalLength & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        ' OBJCTRA and OBJCTDEC are formatted from RARad and DecRad, not copied from RAStr and
        ' DecStr.
        KeywordStr = StringLib.PadStr(StringLib.PadStr("OBJCTRA", 8) & "= " & StringLib.RARadtoStrHrMinSec(Im.RARad, 0, False) & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("OBJCTDEC", 8) & "= " & StringLib.DecRadtoStrDegMinSec(Im.DecRad, 0, False) & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("FILTER", 8) & "= " & Im.Filter & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        If Im.AptDiam > 0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("APTDIA", 8) & "= " & Im.AptDiam & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.AptArea > 0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("APTAREA", 8) & "= " & Im.AptArea & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        If Im.EGain > 0.0 Then
            KeywordStr = StringLib.PadStr(StringLib.PadStr("EGAIN", 8) & "= " & Im.EGain & " /", 80)
            Im.Header(NL) = KeywordStr
            NL += 1
        End If

        KeywordStr = StringLib.PadStr(StringLib.PadStr("READOUTM", 8) & "= " & Im.ReadOutMode & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("IMAGETYP", 8) & "= " & Im.f & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("ROTATANG", 8) & "= " & Im.RotationAngle & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("SITELAT", 8) & "= " & Im.SiteLatStr & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        KeywordStr = StringLib.PadStr(StringLib.PadStr("SITELONG", 8) & "= " & Im.SiteLongStr & " /", 80)
        Im.Header(NL) = KeywordStr
        NL += 1

        ' END is written last. WriteFITS writes the first NumHeader entries, END included, so END
        ' is the final card in the file.
        KeywordStr = StringLib.PadStr("END", 80)
        Im.Header(NL) = KeywordStr
        NL += 1
        Im.NumHeader = NL

    End Sub

    'Adds simple image data to a structure. SetLevels will try to set the histogram so that the 
    'image will be displayed. This make sense for a mid to low pass filtered image where 1% stretch
    'and regular stretch is required to have most of the image display.
    Public Shared Sub AddImageInfo(ByRef Im As ImageType, Optional ByVal SetLevels As Boolean = True)
        ' Marks a processed array as a single-plane float image, refreshes its extremes and, with
        ' SetLevels, rebuilds the histogram with a narrower stretch of 1 and 2 spans.
        Dim I As Integer, J As Integer, N1 As Integer = Im.N1, N2 As Integer = Im.N2
        Dim A As Double, MinA As Double, MaxA As Double
        ' Starting from Data(0, 0) instead of sentinels means the array must hold at least one
        ' element.
        A = Im.Data(0, 0) : MinA = A : MaxA = A
        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                MinA = Math.Min(MinA, Im.Data(I, J))
                MaxA = Math.Max(MaxA, Im.Data(I, J))
            Next
        Next
        Im.DataMin = MinA
        Im.DataMax = MaxA
        Im.N3 = 1
        Im.Simple = True
        Im.BitsPerPix = -32
        Im.NAxis = 2
        Im.BZero = 0.0
        Im.BScale = 1.0
        ' HaveHistogram is cleared so that later GetHistogramLevels calls do not treat the old
        ' histogram as current.
        If SetLevels Then
            Im.HaveHistogram = False
            Im.HaveLevels = False
            GetHistogramAuto(Im)
            SetAutoLevels(Im, 1.0, 2.0)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the loader by extension, reduces colour or cube data to a monochrome average, and
    ''' recomputes histogram and levels. An unrecognized extension returns False without touching
    ''' ImageData.
    ''' </summary>
    Public Shared Function OpenAnyImageType(ByVal FullFileName As String, ByRef ImageData As ImageType) As Boolean
        OpenAnyImageType = False
        Dim ext As String
        ext = IO.Path.GetExtension(FullFileName)
        ext = UCase(ext)
        If ext = ".FIT" Or ext = ".FITS" Or ext = ".FTS" Then
            OpenAnyImageType = ReadFITS(FullFileName, ImageData)
            If OpenAnyImageType Then
                ' Replaces ReadFITS's plane sum with the plane average.
                Call GetMonochrome(ImageData)
            End If
            'Grab file name and path in structure
            ImageData.FullFileName = FullFileName
        ElseIf ext = ".JPG" Or ext = ".JPEG" Or ext = ".BMP" Or ext = ".GIF" Or ext = ".PNG" Then
            ' Colour images come back with three planes, which GetMonochrome averages into Data.
            OpenAnyImageType = LoadImage(FullFileName, ImageData)
            If OpenAnyImageType Then
                Call GetMonochrome(ImageData)
            End If
            'Grab file name and path in structure
            ImageData.FullFileName = FullFileName
        End If
        If OpenAnyImageType = False Then
            If ShowMessageBox Then MsgBox("Could not open image: " & FullFileName)
        Else
            'Compute initial histogram settings
            ImageData.HistogramMin = 0.0
            ImageData.HistogramMax = 0.0
            ImageData.HistDispMin = 0.0
            ImageData.HistDispMax = 0.0
            ' The histogram and levels are rebuilt here after GetMonochrome changed Data.
            GetHistogramAuto(ImageData)
            SetAutoLevels(ImageData, 1.0, 20.0)
        End If
    End Function

    'Compute the RMS of every RegionSize^2 block region, toss the outlier regions and return
    'the mean RMS of the remaining regions as the background noise
    Public Shared Function BackgroundNoise(ByRef Im As ImageType, Optional ByVal RegionSize As Integer = 10, Optional ByRef BGAve As Double = 0.0) As Double
        ' Measures the mean and population RMS of square blocks centred every RegionSize pixels.
        ' The RMS list goes through MathLib.TossOutliers, and BGAve averages the block means of
        ' the entries still flagged as usable.
        Dim I As Integer, J As Integer, CP As Integer, CL As Integer, K As Integer, L As Integer
        Dim IX As Integer, JY As Integer, Iter As Integer
        Dim Sum As Double, Sum2 As Double, N As Double
        Dim Rms As Double, Ave As Double, Ave2 As Double, MaxCount As Integer = 1000000
        Dim Rmss(MaxCount) As Double, Average(MaxCount) As Double, Count As Integer
        Dim Value As Double, NA As Integer, PastFirst As Boolean
        ' Example: RegionSize = 10 gives NA = 5, so each block is 11 x 11 pixels and neighbouring
        ' blocks overlap by one row or column.
        NA = CInt(RegionSize / 2)
        ' Centres run from RegionSize to N - RegionSize, so every block stays inside the image.
        ' With N1 = 100 the centres are 10, 20, ..., 90.
        For I = RegionSize To Im.N1 - RegionSize Step RegionSize
            For J = RegionSize To Im.N2 - RegionSize Step RegionSize
                CP += 1
                Sum = 0.0 : Sum2 = 0.0 : N = 0
                For K = -NA To +NA
                    For L = -NA To +NA
                        IX = I + K
                        JY = J + L
                        Value = Im.Data(IX, JY)
                        Sum += Value
                        Sum2 += Value * Value
                        N += 1
                    Next
                Next
                Ave2 = Sum / N
                ' Population variance: (Sum2 - N * mean^2) / N.
                Rms = (Sum2 - N * Ave2 * Ave2) / N
                If Rms >= 0.0 Then
                    Rms = Math.Sqrt(Rms)
                Else
                    ' -1E+100 marks a block with a negative variance. Such blocks are not stored.
                    Rms = -1.0E+100
                End If
                If Count < MaxCount And Rms > -1.0E+100 Then
                    Ave += Rms
                    Rmss(Count) = Rms
                    Average(Count) = Ave2
                    Count += 1
                End If
            Next
        Next I
        If Count > 0 Then
            Ave /= Count
        End If
        CL = 0
        ' Repeats outlier rejection until MathLib.TossOutliers reports no change, or for at most
        ' 21 passes.
        Do While PastFirst = False
            Iter += 1
            ' Ave2 and Rms are passed in and read back afterwards, so the value returned below
            ' comes from this call's outcome on the RMS list.
            PastFirst = Not MathLib.TossOutliers(Rmss, Count, 3.0, 3.0, Ave2, Rms, CL)
            If Iter > 20 Then PastFirst = True
        Loop
        BGAve = 0.0
        N = 0.0
        ' Only entries whose Rmss is still above -1E+100 contribute their block mean to BGAve.
        For CL = 0 To Count - 1
            If Rmss(CL) > -1.0E+100 Then
                BGAve += Average(CL)
                N += 1.0
            End If
        Next
        If N > 0.0 Then BGAve /= N
        Return Ave2
    End Function

    ''' <summary>
    ''' Evens out row-to-row offsets. For each row it takes the 75th percentile of the row's pixels
    ''' and shifts the row by that value minus the mean of all row means. Im is ByVal, but Data is
    ''' shared, so the caller's pixels change.
    ''' </summary>
    Public Shared Sub RemoveLineBiasNoise(ByVal Im As ImageType)
        Dim I As Integer, J As Integer
        Dim Ave() As Double = New Double(1) {}, Med() As Double = New Double(1) {}, V() As Double = New Double(1) {}, AveAve As Double, Value As Integer
        Dim Jmiss As Double = 75.0
        ReDim Ave(Im.N2), Med(Im.N2), V(Im.N1)
        For J = 0 To Im.N2 - 1
            For I = 0 To Im.N1 - 1
                Ave(J) += Im.Data(I, J)
                V(I) = Im.Data(I, J)
            Next
            Ave(J) /= CDbl(Im.N1)
            ' MathLib.PercentileValue receives the row copy in V together with the row length.
            Med(J) = MathLib.PercentileValue(V, Im.N1, Jmiss, Value)
            AveAve += Ave(J)
        Next
        AveAve /= Im.N2
        For J = 0 To Im.N2 - 1
            For I = 0 To Im.N1 - 1
                ' Example: a row percentile of 1050 with an overall mean of 1000 lowers every
                ' pixel in that row by 50.
                Im.Data(I, J) = CSng(Im.Data(I, J) - (Med(J) - AveAve))
            Next
        Next

    End Sub

    'Remove the line bias in the y direction (line bias noise) to the image
    'Warning. This is resulting in noise in each x line due to differences in line stretching having low and high gain amplification disparaties 
    Public Shared Sub RemoveLineBiasNoiseFromCube(ByVal Im As ImageType)
        ' Applies the same row correction plane by plane to DataMP, sharing the caller's array
        ' because Im is passed ByVal.
        Dim I As Integer
        Dim Ave() As Double = New Double(1) {}, Med() As Double = New Double(1) {}, Va() As Double = New Double(1) {}, AveAve As Double, Value As Integer
        Dim Jmiss As Double = 75.0
        Dim np As Integer = Im.N3
        ' An image reporting zero planes is left unchanged.
        If np = 0 Then Exit Sub
        For ip = 0 To np - 1
            ' Arrays are reallocated per plane, so the row sums start from zero for each plane.
            ReDim Ave(Im.N2), Med(Im.N2), Va(Im.N1)
            For j = 0 To Im.N2 - 1
                For I = 0 To Im.N1 - 1
                    Ave(j) += Im.DataMP(I, j, ip)
                    Va(I) = Im.DataMP(I, j, ip)
                Next
                Ave(j) /= CDbl(Im.N1)
                Med(j) = MathLib.PercentileValue(Va, Im.N1, Jmiss, Value)
                AveAve += Ave(j)
            Next
            AveAve /= Im.N2
            For j = 0 To Im.N2 - 1
                For I = 0 To Im.N1 - 1
                    Im.DataMP(I, j, ip) = CSng(Im.DataMP(I, j, ip) - (Med(j) - AveAve))
                Next
            Next
        Next
    End Sub

    'Creates a Gaussian image set centered at zero, meaning the center is at the edge of images
    Public Shared Sub CreateGaussianLPFilter(ByVal M As Integer, ByVal R As Double, ByRef Cdata As MathLib.Vect2(,))
        ' Builds an N x N Gaussian (N = 2^M) with its peak at index 0 and negative offsets wrapped
        ' to the far end, scales it so the values sum to N * N, and hands it to ComplexLib.CFFT2D
        ' to produce the filter used by WeightImage.
        Dim N As Integer, Half As Integer, I As Integer, J As Integer
        Dim X As Double, Y As Double, R2 As Double, Sum As Double
        N = CInt(2 ^ M)
        Half = CInt(N / 2)
        ' Allocated one larger than N in each direction; only indices 0 to N - 1 are filled.
        ReDim Cdata(N, N)
        For I = 0 To N - 1
            ' Example: M = 3 gives N = 8 and Half = 4, so I = 6 stands for X = -2.
            If I >= Half Then
                X = I - N
            Else
                X = I
            End If
            For J = 0 To N - 1
                If J >= Half Then
                    Y = J - N
                Else
                    Y = J
                End If
                R2 = X * X + Y * Y
                Cdata(I, J).X = Math.Exp(-R2 / (2.0 * R * R))
                Sum += Cdata(I, J).X
                Cdata(I, J).Y = 0
            Next
        Next
        'Normalize the filter
        For I = 0 To N - 1
            For J = 0 To N - 1
                ' Scaling to a sum of N * N fixes the overall level of the filter independently of
                ' R.
                Cdata(I, J).X = (N * N) * Cdata(I, J).X / Sum
            Next
        Next
        ComplexLib.CFFT2D(True, M, Cdata)
    End Sub

    'Performs a weighted flattening of the image. The purpose of this command is to remove large gradient shifts in the
    'background in order to be able to detect faint stars. This function makes darker areas weight according to a 
    'Gaussian filter. The weighted flat is found in averaging over the entire image. The image weighted to zero and the
    'overall background point changed to average background. 
    Public Shared Sub WeightImage(ByRef Im As ImageType, ByVal M As Integer, ByVal R As Double, ByVal FTH As Double)
        ' Low-pass filters the image by multiplying its transform with the Gaussian filter and
        ' transforming back. The result, scaled to 0-1 and capped at FTH, serves as a per-pixel
        ' weight. Pixels are then re-levelled by a background estimate taken mostly from
        ' low-weight areas and multiplied by their weight.
        Dim N As Double
        Dim FCdata(1, 1) As MathLib.Vect2, Fdata(1, 1) As Double
        Dim MinD As Double, MaxD As Double, SumZ As Double, SumN As Double, BG As Double
        N = 2 ^ M
        Call CreateGaussianLPFilter(M, R, FCdata)
        ReDim Fdata(CInt(N), CInt(N))
        Dim TD(1, 1) As MathLib.Vect2
        ' The image transform has to use the same M as the filter, so that the two N x N arrays
        ' line up element by element.
        Call ComplexLib.FFTOfImage(Im, TD, M)
        For I = 0 To N - 1
            For J = 0 To N - 1
                ' Multiplying element by element in the frequency domain applies the Gaussian blur
                ' to the image.
                TD(I, J) = ComplexLib.Mult(TD(I, J), FCdata(I, J))
            Next
        Next
        ComplexLib.CFFT2D(False, M, TD)
        MinD = 1.0E+20
        MaxD = -1.0E+20
        For I = 0 To N - 1
            For J = 0 To N - 1
                ' Only the real part is kept as the smoothed image.
                Fdata(I, J) = TD(I, J).X  'Save the filtered background image
                If Fdata(I, J) < MinD Then MinD = Fdata(I, J)
                If Fdata(I, J) > MaxD Then MaxD = Fdata(I, J)
            Next
        Next

        'Normalize so that FTH = 1 (top level) and create a calibration image (Flat Weighted) from 0 to 1
        For I = 0 To N - 1
            For J = 0 To N - 1
                ' Rescales to 0-1, caps at FTH, then divides by FTH. Example with FTH = 0.5: 0.3
                ' becomes 0.6, and 0.8 becomes 0.5 and then 1.
                Fdata(I, J) = (Fdata(I, J) - MinD) / (MaxD - MinD)
                If Fdata(I, J) > FTH Then Fdata(I, J) = FTH
                Fdata(I, J) /= FTH
            Next
        Next
        'Get average background away from faint stars
        For I = 0 To N - 1
            For J = 0 To N - 1
                ' Weights of 1 - F count low-valued areas most, so bright structure contributes
                ' little to the background level.
                SumZ += Im.Data(I, J) * (1.0 - Fdata(I, J))
                SumN += 1.0 - Fdata(I, J)
            Next
        Next
        ' If every weight is 1, SumN is 0 and BG is not finite.
        BG = SumZ / SumN

        For I = 0 To N - 1
            ' Pixels of full weight keep their offset from BG, while pixels of zero weight are set
            ' to 0.
            For J = 0 To N - 1
                'Subtract weighted background estimate
                Im.Data(I, J) = CSng((Im.Data(I, J) - BG) * Fdata(I, J))
            Next
        Next
    End Sub

End Class
