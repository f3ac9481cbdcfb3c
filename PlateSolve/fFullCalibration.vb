' Builds master calibration frames from a form and applies them to a folder of FITS images. Start
' runs three stages in a fixed order. MakeMasterDark averages the bias and dark frames in the
' calibration folder's Darks subfolder into Master\MasterBias.FITS and Master\MasterDark.FITS.
' MakeMasterFlats reads those two, dark-subtracts the raw flats in Flats and writes one normalized
' MasterFlat per filter and binning. CalibrateImages reads all of them and writes a corrected copy
' of every image into a Calibrated subfolder. The first two stages skip themselves when their
' output files already exist, the Kill flag set by Stop is polled inside the loops to cancel a
' run, and the folders and clipping threshold are kept in mConfig.Config.
Option Explicit On
Option Strict On

Imports ValleRa

Imports System.Windows.Forms
Imports System.Drawing

Imports System.IO

Imports PlateSolve.mConfig

Public Class fFullCalibration

    ''' <summary>
    ''' Cancel request shared by every stage. Stop sets it; Start clears it before and after a run.
    ''' The stages only see it because Put and the progress updates call Application.DoEvents, which
    ''' lets the Stop click be handled while a stage is busy.
    ''' </summary>
    Private Kill As Boolean

    Private Sub ConfigToForm()
        ' Folder labels show the configured path shortened by StringLib.TrimDelimited to about 75
        ' characters on backslash boundaries; the full path stays in the config.
        lblCalFolder.Text = StringLib.TrimDelimited(mConfig.Config.FCCalFolder, "\", 75)
        lblImageFolder.Text = StringLib.TrimDelimited(mConfig.Config.FCImageFolder, "\", 75)
        ' A stored threshold of zero or less counts as unset, so the box shows the default of 2.5
        ' sigma instead.
        If mConfig.Config.FCThreshold > 0.0 Then
            txtThreshold.Text = CStr(mConfig.Config.FCThreshold)
        Else
            txtThreshold.Text = CStr(2.5)
        End If
    End Sub

    ''' <summary>
    ''' Copies the threshold back only when the text parses as a Double, so invalid text leaves the
    ''' previously saved value untouched.
    ''' </summary>
    Private Sub FormToConfig()
        Dim Value As Double
        If Double.TryParse(txtThreshold.Text, Value) Then mConfig.Config.FCThreshold = Value
    End Sub

    ''' <summary>
    ''' Picks a folder with an OpenFileDialog, because the user can only choose a file. The
    ''' placeholder name "Select Folder" plus CheckFileExists and ValidateNames set to False let the
    ''' user accept the dialog inside an empty folder. The directory part of the returned name is
    ''' the result, and a cancelled dialog returns StartDir unchanged.
    ''' </summary>
    Private Function SelectDirectory(ByVal StartDir As String) As String

        ' Uses the FileDialog to select the directory
        OpenFileDialog1.InitialDirectory = StartDir
        OpenFileDialog1.Filter = "FITS files|*.fit; *.fits; *.fts"
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.Title = "Select any file within the desired folder"
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.ValidateNames = False
        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return StartDir
        ' Copy the directory...
        SelectDirectory = Path.GetDirectoryName(OpenFileDialog1.FileName)

    End Function


    Private Sub cmdBrowseFlatsDarks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseFlatsDarks.Click
        ' The chosen folder is written straight into the config, so the next ConfigToForm and all
        ' three stages use it immediately.
        mConfig.Config.FCCalFolder = SelectDirectory(mConfig.Config.FCCalFolder)
        lblCalFolder.Text = StringLib.TrimDelimited(mConfig.Config.FCCalFolder, "\", 75)
    End Sub

    Private Sub fFullCalibration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only the threshold needs saving on close, because the browse buttons already store the
        ' folders in the config as soon as they are picked.
        FormToConfig()
    End Sub

    Private Sub fFullCalibration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ConfigToForm()
        Me.Owner = fMain
    End Sub

    Private Sub cmdBrwsImageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrwsImageFolder.Click
        mConfig.Config.FCImageFolder = SelectDirectory(mConfig.Config.FCImageFolder)
        lblImageFolder.Text = StringLib.TrimDelimited(mConfig.Config.FCImageFolder, "\", 75)
    End Sub

    ''' <summary>
    ''' Runs the stages in dependency order. MakeMasterDark produces the bias and dark that
    ''' MakeMasterFlats needs, and both produce the masters that CalibrateImages reads. Start is
    ''' disabled for the whole run so the DoEvents calls cannot start a second, nested run.
    ''' </summary>
    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Kill = False
        cmdStart.Enabled = False
        cmdStop.Enabled = True
        ' Each stage checks Kill on entry, so after a Stop the remaining stages return at once and
        ' the controls are restored below.
        MakeMasterDark()
        MakeMasterFlats()
        CalibrateImages()
        Kill = False
        cmdStart.Enabled = True
        cmdStop.Enabled = False
        lblStatus1.Text = "Ready..."
    End Sub

    ''' <summary>
    ''' Appends a line to the log, scrolls it so the newest line is visible and pumps the message
    ''' loop so labels repaint and Stop clicks are processed during long loops.
    ''' </summary>
    Private Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
        ListBox1.TopIndex = ListBox1.Items.Count - 1
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Corrects each FITS image in the image folder as (image - scaled dark) / flat. The bias, dark
    ''' and flat are full-frame masters indexed through the image's subframe origin, and the flat is
    ''' chosen by matching filter and binning. Results are written as floating-point FITS files
    ''' named &lt;original&gt;_Cal.FITS in the Calibrated subfolder.
    ''' </summary>
    Public Sub CalibrateImages()
        '
        ' Does not round final values of corrected data points --- all data points are addfloat's
        '

        Dim NumImageFiles As Integer
        Dim ImageInput As ImageLib.ImageType
        Dim BiasImage, DarkImage As ImageLib.ImageType
        Dim NumFlats As Integer
        ' Holds at most 11 master flats, indexes 0 to 10, filled in directory order.
        Dim FlatImages(0 To 10) As ImageLib.ImageType
        Dim IterFlat As Integer
        Dim ExpDark As Double
        Dim X1, X2 As Integer
        Dim XOS, YOS As Integer
        Dim CalFolder, ImageFolder, SaveFolder As String
        Dim FNinput As String
        Dim strExt As String
        Dim strFile As String
        Dim FNOutput As String
        Dim strType As String, strFilter As String, strSeq As String
        Dim I1, I2 As Integer
        Dim BiasVal, DarkVal As Double
        Dim CalibratedData As Double
        Dim FlatLevel As Double
        Dim strTestFilen As String

        If Kill Then Exit Sub

        ' The masters are read from the Master subfolder of the calibration folder, where the
        ' first two stages write them.
        CalFolder = mConfig.Config.FCCalFolder + "\Master"
        ImageFolder = mConfig.Config.FCImageFolder

        ' Look for number of images

        For Each strFile In Directory.GetFiles(ImageFolder)

            strFilter = Path.GetFileName(strFile)
            strExt = Path.GetExtension(strFile)
            ' Extensions are compared after UCase, so .fit, .FITS and .Fts all count. This count
            ' is only reported; the processing loop below tests the extension again.
            If UCase(strExt) = ".FITS" Or UCase(strExt) = ".FIT" Or UCase(strExt) = ".FTS" Then
                NumImageFiles = NumImageFiles + 1
            End If
        Next

        If NumImageFiles > 0 Then
            Put("Detected " & NumImageFiles & " image files")
        Else
            Put("No image files detected")
        End If

        ' Output goes to a Calibrated subfolder of the image folder, created on first use.
        SaveFolder = mConfig.Config.FCImageFolder + "\Calibrated"
        If Not Directory.Exists(SaveFolder) Then
            Put("Creating '\Calibrated' folder")
            Directory.CreateDirectory(SaveFolder)
        End If

        lblStatus1.Text = "Reading MasterBias.FITS"
        Application.DoEvents()
        Put("Reading MasterBias.FITS")
        FNinput = CalFolder & "\MasterBias.FITS"
        ' Calibration cannot continue without both the bias and the dark, so a failed read of
        ' either ends the stage without touching any image.
        If Not ImageLib.ReadFITS(FNinput, BiasImage, Nothing, True, 0) Then
            Put("Unable to read MasterBias")
            Exit Sub
        End If
        lblStatus1.Text = "Reading MasterDark.FITS"
        Application.DoEvents()
        Put("Reading MasterDark.FITS")
        FNinput = CalFolder & "\MasterDark.FITS"
        If Not ImageLib.ReadFITS(FNinput, DarkImage, Nothing, True, 0) Then
            Put("Unable to read MasterDark")
            Exit Sub
        End If

        ' The master dark's exposure is the reference for scaling the dark current to each image's
        ' exposure below.
        ExpDark = DarkImage.Exposure
        Put("Dark exposure time = " & CStr(ExpDark))

        For Each strFile In Directory.GetFiles(CalFolder)

            If Kill Then Exit Sub
            strFilter = Path.GetFileName(strFile)
            ' Only names whose first underscore-delimited field is MasterFlat (any case) are
            ' loaded, which skips MasterBias.FITS and MasterDark.FITS in the same folder. For a
            ' name like MasterFlat_R_1 the middle field lands in strTestFilen, but the flat's
            ' Filter header value is what the matching uses.
            If ParseMasterFlatFileName(strFilter, strType, strTestFilen, strSeq) And UCase(strType) = "MASTERFLAT" Then
                ' This must be a flat filter type file at this point...
                lblStatus1.Text = "Reading: " & strFilter
                Application.DoEvents()
                Put("Reading:" & strFilter)
                FNinput = strFile
                ' NumFlats advances only on a successful read, so a failed file's slot is reused
                ' by the next flat.
                If ImageLib.ReadFITS(FNinput, FlatImages(NumFlats), Nothing, True, 0) Then
                    NumFlats = NumFlats + 1
                Else
                    Put("Unable to read " & strFilter)
                End If
            End If
        Next

        If NumFlats > 0 Then
            Put("Loaded " & NumFlats & " MasterFlats")
        Else
            Put("There are no MasterFlats to load")
        End If

        For Each strFile In Directory.GetFiles(ImageFolder)

            If Kill Then Exit Sub
            FNinput = strFile
            strFilter = Path.GetFileName(strFile)
            strExt = Path.GetExtension(strFile)
            If UCase(strExt) = ".FITS" Or UCase(strExt) = ".FIT" Or UCase(strExt) = ".FTS" Then
                lblStatus1.Text = "Reading file: " & strFilter
                Application.DoEvents()
                If ImageLib.ReadFITS(FNinput, ImageInput, Nothing, True, 0) Then
                    Put("Read: " & strFile)
                    ' Ensure that the ImageInput correponds to the same filter type as the FLAT
                    ' in order to select the correct flat image to divide out below

                    For IterFlat = 0 To NumFlats - 1
                        ' The image's filter is upper-cased and trimmed before comparing. This
                        ' matches because MakeMasterFlats stores each master flat's Filter already
                        ' upper-cased and trimmed. Binning must match too. When nothing matches,
                        ' the For loop leaves IterFlat equal to NumFlats, which the next test
                        ' detects.
                        If UCase(Trim(ImageInput.Filter)) = FlatImages(IterFlat).Filter And ImageInput.XBinning = FlatImages(IterFlat).XBinning Then Exit For
                    Next
                    ' Images without a matching flat are skipped entirely, so no _Cal file is
                    ' written for them.
                    If IterFlat >= NumFlats Then
                        Put("*** Could not find matching flat ***")
                        Continue For
                    End If

                    ' The frames are indexed with the same pixel grid, so a binning mismatch with
                    ' the bias or dark skips the image with only a log message.
                    If BiasImage.XBinning <> ImageInput.XBinning Then
                        Put("*** Binning of bias frame does not match ***")
                    ElseIf DarkImage.XBinning <> ImageInput.XBinning Then
                        Put("*** Binning of dark frame does not match ***")
                    Else
                        ' Process only the number of points contained in the SUBFRAME

                        X1 = ImageInput.N1 : X2 = ImageInput.N2
                        ' The image may be a subframe. Its pixel (I1, I2) lies at (I1 + XOS, I2 +
                        ' YOS) on the full-frame masters. For example, with XOS = 100 and YOS =
                        ' 50, image pixel (0, 0) reads master pixel (100, 50).
                        XOS = ImageInput.XOriginSubFrame : YOS = ImageInput.YOriginSubFrame

                        Put(CStr(X1) & "  " & CStr(X2) & "  " & CStr(XOS) & "  " & CStr(YOS))

                        For I1 = 0 To X1 - 1

                            For I2 = 0 To X2 - 1
                                CalibratedData = ImageInput.Data(I1, I2)
                                BiasVal = BiasImage.Data(I1 + XOS, I2 + YOS)
                                DarkVal = DarkImage.Data(I1 + XOS, I2 + YOS)

                                ' Scale the dark to the exposure time and subtract it
                                DarkVal = BiasVal + (DarkVal - BiasVal) * ImageInput.Exposure / ExpDark
                                ImageInput.Data(I1, I2) = CSng(CalibratedData - DarkVal)
                                If IterFlat < NumFlats Then
                                    ' Divide the object images by the flat image data, avoid zeros

                                    FlatLevel = FlatImages(IterFlat).Data(I1 + XOS, I2 + YOS)
                                    ' Master flats are normalized near 1.0, so dividing keeps the
                                    ' image level. A flat value of zero or less leaves the pixel
                                    ' dark-subtracted only.
                                    If FlatLevel > 0.0 Then ImageInput.Data(I1, I2) = CSng(ImageInput.Data(I1, I2) / FlatLevel)
                                End If
                            Next
                        Next

                        'Apply fixed header keyword values

                        FNOutput = SaveFolder & "\" & Path.GetFileNameWithoutExtension(strFile) & "_Cal.FITS"

                        Put("Saving: " & FNOutput)

                        ' Pixel values are now unrounded floats, so the header is rewritten to
                        ' 32-bit floating point (BITPIX -32) with no offset (BZERO 0) to match the
                        ' data being written.
                        ImageLib.ReplaceKeywordParmStr(ImageInput.Header, ImageInput.NumHeader, "BITPIX", "-32 / Modified by PlateSolve3")
                        ImageLib.ReplaceKeywordParmStr(ImageInput.Header, ImageInput.NumHeader, "BZERO", "0 / Modified by PlateSolve3")

                        ImageLib.AppendHeader(ImageInput.Header, ImageInput.NumHeader, "HISTORY", "'Calibrated by PlateSolve3'")

                        ImageLib.WriteFITS(ImageInput, FNOutput, True)

                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds one normalized master flat per distinct (filter, binning) pair from the raw flats in
    ''' the Flats subfolder. Each flat is dark-subtracted and divided by its own mean. Then, pixel
    ''' by pixel within each group, values outside mean ± threshold sigma are rejected and the rest
    ''' are combined, weighted by each flat's level. The results are written as
    ''' MasterFlat_&lt;filter&gt;_&lt;binning&gt;.FITS in Master.
    ''' </summary>
    Public Sub MakeMasterFlats()

        Dim ImageBias, ImageDark As ImageLib.ImageType
        ' ImageInput holds up to 101 raw flats, indexes 0 to 100. OUTimage, absarray and binnarray
        ' hold up to 11 (filter, binning) groups.
        Dim ImageInput(0 To 100), OUTimage(0 To 10) As ImageLib.ImageType
        Dim NumFilTyBin As Integer
        Dim FNinput As String
        Dim FNOutput As String
        Dim FlatFolder, MasterFolder As String
        Dim NumFlats As Integer
        Dim X1, X2 As Integer, SValBias, SValDark As Double, SValFlat As Double
        Dim strType As String, strFilter As String, strExp As String, strBin As String, strSeq As String
        Dim strFile As String
        Dim Kept As Double, Removed As Double, BadPoints As Double, ExpDark As Double
        Dim FilArray(0 To 100) As String, BinArray(0 To 100) As Integer
        Dim arrayexp(0 To 100) As Double
        Dim AverImageVal(0 To 100) As Double
        Dim absarray(0 To 10) As String, binnarray(0 To 10) As Integer
        ' Maps each loaded flat index to the index of its (filter, binning) group in
        ' absarray/binnarray.
        Dim absarraypos(0 To 100) As Integer
        Dim SAveMean(), SAveN(), Denom(), SAveMeanEst(), Thresh1(), Thresh2(), SUMSAve(), SUMSCALE() As Double
        Dim I1, I2, I3, ITemp As Integer
        Dim DTemp As Double

        Dim thresh As Double

        Dim FilesExist, FlatsExist As Boolean
        Dim FNinputFil As String
        Dim IMGUNIT As Integer

        If Kill Then Exit Sub

        ' The threshold is the sigma multiplier for rejection. For example, 2.5 keeps values
        ' within 2.5 standard deviations of the per-pixel group mean.
        thresh = CDbl(txtThreshold.Text)

        FlatFolder = mConfig.Config.FCCalFolder + "\Flats"
        MasterFolder = mConfig.Config.FCCalFolder + "\Master"

        If Not Directory.Exists(MasterFolder) Then
            Put("Creating \Master directory")
            Directory.CreateDirectory(MasterFolder)
        End If

        NumFlats = 0


        ' Test to see if Master Flats are present in the Master directory...

        For Each strFile In Directory.GetFiles(MasterFolder)

            strFilter = Path.GetFileName(strFile)
            FilesExist = ParseMasterFlatFileName(strFilter, strType, strExp, strSeq)
            ' Any existing master flat makes the whole stage skip, even when only some filters
            ' have one. Delete them all to rebuild.
            If FilesExist And UCase(strType) = "MASTERFLAT" Then
                NumFlats = NumFlats + 1
            End If
        Next

        'Is there a flat that we want to load from a previous attemt? 
        If NumFlats > 0 Then
            Put("Detected " & NumFlats & " MasterFlats, skipping this step...")
            Exit Sub
        End If

        NumFlats = 0

        ' The count of raw flats is only used for the "Read: n/total" progress label. Recognized
        ' types are FLAT, DUSKFLAT and DAWNFLAT, in any case.
        For Each strFile In Directory.GetFiles(FlatFolder)

            strFilter = Path.GetFileName(strFile)
            FilesExist = ParseFlatFileName(strFilter, strType, strExp, strBin, strSeq)
            If FilesExist And (UCase(strType) = "FLAT" Or UCase(strType) = "DUSKFLAT" Or UCase(strType) = "DAWNFLAT") Then
                NumFlats = NumFlats + 1
            End If
        Next


        Put("Reading MasterBias.FITS")
        FNinput = MasterFolder & "\MasterBias.FITS"
        ' The bias and dark are read from Master, so MakeMasterDark must already have written
        ' them. A missing bias skips the dark read and both failures end the stage.
        FilesExist = ImageLib.ReadFITS(FNinput, ImageBias, Nothing, True, 0)

        Put("Reading MasterDark.FITS")
        If FilesExist Then
            FNinput = MasterFolder + "\MasterDark.FITS"
            FilesExist = ImageLib.ReadFITS(FNinput, ImageDark, Nothing, True, 0)
        End If

        If Not FilesExist Then
            Put("Error: Can't find MasterBias and/or MasterDark")
            Exit Sub
        End If

        ExpDark = ImageDark.Exposure
        Put("Dark Exposure = " & CStr(ExpDark) & " seconds")

        IMGUNIT = 0

        For Each strFile In Directory.GetFiles(FlatFolder)

            If Kill Then Exit Sub

            strFilter = Path.GetFileName(strFile)
            FilesExist = ParseFlatFileName(strFilter, strType, strExp, strBin, strSeq)
            If FilesExist And (UCase(strType) = "FLAT" Or UCase(strType) = "DUSKFLAT" Or UCase(strType) = "DAWNFLAT") Then

                lblStatus1.Text = "Reading file: " & strFilter
                Application.DoEvents()
                FNinput = strFile
                ' IMGUNIT advances only after a successful read, so unreadable flats leave no gap
                ' in ImageInput.
                If ImageLib.ReadFITS(FNinput, ImageInput(IMGUNIT), Nothing, True, 0) Then

                    ' Statement to dimension memory for the varibles
                    If IMGUNIT = 0 Then
                        ' The image size comes from the first flat read. Every later flat, the
                        ' bias and the dark are indexed over the same X1 by X2 grid without
                        ' offset, so they are expected to be full frames of that size.
                        X1 = ImageInput(0).N1 : X2 = ImageInput(0).N2
                    End If

                    absarraypos(IMGUNIT) = 0

                    ' The filter is upper-cased and trimmed so that header values differing only
                    ' in case or padding fall into one group. This is also the form
                    ' CalibrateImages compares against.
                    FilArray(IMGUNIT) = UCase(Trim(ImageInput(IMGUNIT).Filter))
                    arrayexp(IMGUNIT) = ImageInput(IMGUNIT).Exposure

                    BinArray(IMGUNIT) = ImageInput(IMGUNIT).XBinning

                    Put("Filter = " & FilArray(IMGUNIT) & "  Exposure = " & ImageInput(IMGUNIT).Exposure & "  Binning = " & ImageInput(IMGUNIT).XBinning)

                    lblStatus1.Text = "Dark Subtracting"
                    Application.DoEvents()
                    ' Perform the dark and bias subtraction and find the average pixel signal level
                    ' across the entire image.

                    For I1 = 0 To X1 - 1
                        For I2 = 0 To X2 - 1
                            SValFlat = ImageInput(IMGUNIT).Data(I1, I2)
                            SValBias = ImageBias.Data(I1, I2)
                            SValDark = ImageDark.Data(I1, I2)
                            ' Subtract out the bias and dark values...
                            SValDark = SValBias + (SValDark - SValBias) * arrayexp(IMGUNIT) / ExpDark
                            ImageInput(IMGUNIT).Data(I1, I2) = CSng(SValFlat - SValDark)
                            ' Accumulate average value of each flat...
                            AverImageVal(IMGUNIT) = AverImageVal(IMGUNIT) + ImageInput(IMGUNIT).Data(I1, I2)
                        Next
                    Next

                    ' Find average value of each input image minus average dark bias.
                    ' This is used to normalize the image prior to averaging.

                    AverImageVal(IMGUNIT) = AverImageVal(IMGUNIT) / (X1 * X2)
                    Put("Average Signal = " & Math.Round(AverImageVal(IMGUNIT), 2))

                    ' Compare each flat filter that has already been defined against this one...

                    FlatsExist = False

                    ' Linear search of the groups found so far. A match records the existing group
                    ' index for this flat; otherwise a new group is appended below.
                    For I1 = 0 To NumFilTyBin - 1
                        If FilArray(IMGUNIT) = absarray(I1) And BinArray(IMGUNIT) = binnarray(I1) Then
                            FlatsExist = True
                            absarraypos(IMGUNIT) = I1
                        End If
                    Next

                    ' If the flat filter type has not been identified as existing already,
                    ' then create a flat filter entry for it...

                    If Not FlatsExist Then
                        absarraypos(IMGUNIT) = NumFilTyBin
                        absarray(NumFilTyBin) = FilArray(IMGUNIT)
                        binnarray(NumFilTyBin) = BinArray(IMGUNIT)
                        NumFilTyBin = NumFilTyBin + 1
                    End If

                    IMGUNIT = IMGUNIT + 1
                    lblStatus2.Text = "Read: " & IMGUNIT & "/" & NumFlats
                End If

            End If
        Next

        lblStatus2.Text = ""
        '
        ' Average the flats of each filter type together
        '

        Put("NumTypes = " & NumFilTyBin)

        For I1 = 0 To NumFilTyBin - 1
            Put(CStr(I1) & "  " & absarray(I1) & "  " & CStr(binnarray(I1)))
        Next

        ' Now dimension the arrays...
        For I1 = 0 To NumFilTyBin - 1
            ' Each output starts from the first flat's fields and gets its own data array sized
            ' from X1 and X2. The filter and exposure are overwritten before saving.
            OUTimage(I1) = ImageInput(0)
            ReDim OUTimage(I1).Data(0 To X1, 0 To X2)
        Next

        For I1 = 0 To X1 - 1
            If Kill Then Exit Sub
            For I2 = 0 To X2 - 1

                ' The per-group accumulators are reallocated, and so zeroed, for every pixel,
                ' because each pixel is clipped independently.
                ReDim SAveMean(0 To 10), SAveN(0 To 10), Denom(0 To 10), SAveMeanEst(0 To 10)
                ReDim Thresh1(0 To 10), Thresh2(0 To 10)
                ReDim SUMSAve(0 To 10), SUMSCALE(0 To 10)

                For I3 = 0 To IMGUNIT - 1

                    ITemp = absarraypos(I3)
                    ' Works on normalized values, so flats of different brightness are comparable.
                    ' Summing DTemp and DTemp squared gives each group's mean and spread in one
                    ' pass.
                    DTemp = ImageInput(I3).Data(I1, I2) / AverImageVal(I3)

                    SAveMean(ITemp) = SAveMean(ITemp) + (DTemp)
                    SAveN(ITemp) = SAveN(ITemp) + 1

                    Denom(ITemp) = Denom(ITemp) + DTemp * DTemp

                Next

                ' Here NumFilTyBin is the total number of different filter types

                For I3 = 0 To NumFilTyBin - 1

                    If SAveN(I3) > 0 Then

                        SAveMean(I3) = (SAveMean(I3)) / (SAveN(I3))
                        ' Population variance as mean of squares minus square of mean. Rounding
                        ' can push it slightly below zero, which is clamped to a zero sigma below
                        ' rather than taking the square root of a negative number.
                        SAveMeanEst(I3) = Denom(I3) / (SAveN(I3)) - SAveMean(I3) * SAveMean(I3)

                        If SAveMeanEst(I3) >= 0.0 Then
                            SAveMeanEst(I3) = Math.Sqrt(SAveMeanEst(I3))
                        Else
                            SAveMeanEst(I3) = 0.0
                        End If

                        ' Acceptance band for this group. With mean 1.00, sigma 0.02 and threshold
                        ' 2.5, values from 0.95 to 1.05 are kept. A zero sigma, as with a single
                        ' flat or identical values, still keeps values equal to the mean because
                        ' both bounds are inclusive.
                        Thresh1(I3) = SAveMean(I3) + SAveMeanEst(I3) * thresh
                        Thresh2(I3) = SAveMean(I3) - SAveMeanEst(I3) * thresh
                        ' Reject N sigma points from each of the flats
                        ' for each filter type and average everything else...

                    End If

                Next

                'After finding the statistical average for each filter....

                For I3 = 0 To IMGUNIT - 1

                    ITemp = absarraypos(I3)
                    DTemp = ImageInput(I3).Data(I1, I2) / AverImageVal(I3)

                    If DTemp >= Thresh2(ITemp) And DTemp <= Thresh1(ITemp) Then
                        ' Adds back each flat's level as a weight. The result SUMSAve / SUMSCALE
                        ' equals the sum of kept raw values over the sum of their mean levels. For
                        ' example, flats with levels 1000 and 2000 and pixel values 1010 and 1980
                        ' give 2990 / 3000 = 0.9967.
                        SUMSAve(ITemp) = SUMSAve(ITemp) + DTemp * AverImageVal(I3)
                        SUMSCALE(ITemp) = SUMSCALE(ITemp) + AverImageVal(I3)
                        Kept = Kept + 1
                    Else
                        Removed = Removed + 1
                    End If

                Next

                ' Make sure that the values being put into SUMSCALE are positive 
                ' so that the estimate for the flat values does not go negative...

                For I3 = 0 To NumFilTyBin - 1
                    ' When every flat of a group was rejected at this pixel, the flat value is set
                    ' to 1.0 so later division leaves the pixel unchanged. Such pixels are counted
                    ' in BadPoints.
                    If SUMSCALE(I3) > 0.0 Then
                        SUMSAve(I3) = SUMSAve(I3) / SUMSCALE(I3)
                    Else
                        SUMSAve(I3) = 1.0
                        BadPoints = BadPoints + 1
                    End If
                    ' Final estimate of the AVED FLAT (flat level estimator) for each filter type
                    OUTimage(I3).Data(I1, I2) = CSng(SUMSAve(I3))
                Next
            Next

            ' Progress is refreshed every tenth row. The Removed percentage covers all groups and
            ' all pixels processed so far.
            If I1 Mod 10 = 0 Then
                DTemp = 100.0 * Removed / (Kept + Removed)
                Dim X As Double = 100.0 * I1 / X1
                lblStatus1.Text = "Averaging Flats, completed = " & Math.Round(X, 1) & "%"
                lblStatus2.Text = "Removed: " & Math.Round(DTemp, 2) & "%"
                Application.DoEvents()
            End If
        Next

        '
        ' Save the output flat images...
        ' NumFilTyBin images will be written in FITS image format. 
        '

        For I1 = 0 To NumFilTyBin - 1

            ' The name has exactly the Type_Filt_Bin shape that ParseMasterFlatFileName splits.
            ' This lets the skip test above and CalibrateImages find the file again by its
            ' MasterFlat prefix.
            FNOutput = "MasterFlat_" & absarray(I1) & "_" & CStr(binnarray(I1)) & ".FITS"
            ' The stored filter is the upper-cased, trimmed group key that CalibrateImages
            ' compares image filters against. The exposure is zeroed because a normalized flat has
            ' none.
            OUTimage(I1).Filter = absarray(I1)
            OUTimage(I1).Exposure = 0.0

            Put("Saving: " & FNOutput)
            lblStatus1.Text = "Writing: " & FNOutput

            FNinputFil = MasterFolder & "\" & FNOutput

            ImageLib.WriteFITS(OUTimage(I1), FNinputFil, False)

        Next

        lblStatus1.Text = "Ready..."
        lblStatus2.Text = ""
        lblstatus3.Text = ""

        If BadPoints > 0.0 Then
            Put("Bad Points = " & BadPoints)
        End If

    End Sub

    ''' <summary>
    ''' Builds MasterBias.FITS as a plain average of the bias frames and MasterDark.FITS as a
    ''' per-pixel sigma-clipped mean of the dark frames, both from the Darks subfolder. Bias frames
    ''' are summed as they are read. Dark frames stay in memory until every file is read, then each
    ''' pixel is clipped across them. The master dark takes its exposure from the first dark kept,
    ''' and the other two stages scale by that exposure.
    ''' </summary>
    Public Sub MakeMasterDark()

        Dim strFileName As String, strFile As String
        Dim OutImageBias, OutImageDark As ImageLib.ImageType
        Dim ImageInput(0 To 100) As ImageLib.ImageType
        Dim Kept, Removed As Double
        Dim sigthresh As Double
        Dim FNinput As String
        Dim CalFolder, DarkFolder, MasterFolder As String
        Dim XSiz As Integer, YSiz As Integer
        Dim FilesExist As Boolean
        Dim AvDarkbool As Boolean
        Dim strBinning As String, strType As String, strSeqNum As String
        Dim BiasX As Integer, DarkX As Integer
        Dim NumbDark As Integer, TotBias As Integer
        Dim I1, I2, Iter1 As Integer
        Dim SVal1, SAve, SAveMean, SAveN, Denom, SAveMeanEst, Thresh1, Thresh2 As Double

        If Kill Then Exit Sub

        sigthresh = CDbl(txtThreshold.Text)
        CalFolder = mConfig.Config.FCCalFolder

        DarkFolder = CalFolder & "\Darks"
        MasterFolder = CalFolder & "\Master"

        If Not Directory.Exists(MasterFolder) Then Directory.CreateDirectory(MasterFolder)

        ' The stage skips only when both masters exist. If either is missing, both are rebuilt
        ' from the Darks folder.
        FilesExist = File.Exists(MasterFolder & "\MasterBias.FITS")
        If FilesExist Then FilesExist = File.Exists(MasterFolder & "\MasterDark.FITS")

        If FilesExist Then
            'Do we want to skip the file creation stage? 
            Put("Detected MasterBias and MasterDark, skipping this step...")
            Exit Sub
        End If

        ' First pass only counts BIAS and DARK names, in any case, for the progress label.
        ' ParseFileName needs at least two underscores in the name.
        For Each strFile In Directory.GetFiles(DarkFolder)

            strFileName = Path.GetFileName(strFile)
            FilesExist = ParseFileName(strFileName, strType, strBinning, strSeqNum)

            If FilesExist And UCase(strType) = "BIAS" Then BiasX += 1
            If FilesExist And UCase(strType) = "DARK" Then DarkX += 1
        Next

        For Each strFile In Directory.GetFiles(DarkFolder)

            If Kill Then Exit Sub
            strFileName = Path.GetFileName(strFile)
            FilesExist = ParseFileName(strFileName, strType, strBinning, strSeqNum)

            If FilesExist And (UCase(strType) = "BIAS" Or UCase(strType) = "DARK") Then
                lblStatus1.Text = "Reading file: " & strFileName
                FNinput = strFile
                ' if an error is found, then continue processing
                If Not ImageLib.ReadFITS(FNinput, ImageInput(NumbDark), Nothing, True, 0) Then Continue For
                ' Read the files in and save them as bias and darks in the memory locations above
                ' Also using the exposure time identify all files with exposure time 0.0 as bias

                If UCase(strType) = "BIAS" Or ImageInput(NumbDark).Exposure = 0# Then
                    ' Save first Bias image, we will use the header for the MasterBias
                    If TotBias = 0 Then OutImageBias = ImageInput(NumbDark)
                End If

                ' Now dimension the arrays holding the output master dark/bias frames
                If NumbDark = 0 And AvDarkbool = False Then
                    XSiz = ImageInput(0).N1
                    YSiz = ImageInput(0).N2
                    ReDim OutImageBias.Data(0 To XSiz, 0 To YSiz)
                    ReDim OutImageDark.Data(0 To XSiz, 0 To YSiz)
                    AvDarkbool = True
                End If

                If UCase(strType) = "BIAS" Or ImageInput(NumbDark).Exposure = 0# Then

                    For I1 = 0 To XSiz - 1
                        For I2 = 0 To YSiz - 1
                            OutImageBias.Data(I1, I2) += ImageInput(NumbDark).Data(I1, I2)
                        Next
                    Next
                    TotBias += 1
                End If

                ' Only DARK-named frames advance NumbDark. A bias read into the current slot is
                ' overwritten by the next file, while a dark stays in memory for clipping. A
                ' DARK-named frame with zero exposure is both added to the bias sum and kept as a
                ' dark.
                If UCase(strType) = "DARK" Then
                    ' Keep the dark image in memory for averaging
                    NumbDark = NumbDark + 1
                End If
                lblstatus3.Text = "Bias: " & TotBias & "/" & BiasX & "  Dark: " & NumbDark & "/" & DarkX
            End If
        Next

        ' Calculate the average bias files. Averaging of these files is not restrictive. All bias files will 
        ' be averaged normally (This is usually the way bias files are treated).

        lblStatus1.Text = "Calculating MasterBias"
        lblstatus3.Text = ""

        ' Bias frames are averaged without rejection: the running sum is divided by the number of
        ' bias frames read.
        If TotBias > 0 Then
            For I1 = 0 To XSiz - 1
                If Kill Then Exit Sub
                For I2 = 0 To YSiz - 1
                    OutImageBias.Data(I1, I2) /= TotBias
                Next
            Next
            OutImageBias.N1 = XSiz
            OutImageBias.N2 = YSiz
            ImageLib.AddImageInfo(OutImageBias, True)
            lblStatus1.Text = "Writing MasterBias.FITS"

            Put("Saving MasterBias.FITS")

            ImageLib.WriteFITS(OutImageBias, MasterFolder & "\MasterBias.FITS", False)
        End If


        ' Calculate the sigma-clipped average of the dark files

        If NumbDark > 0 Then
            lblStatus1.Text = "Calculating Master Dark "
            Application.DoEvents()

            For I1 = 0 To XSiz - 1
                If Kill Then Exit Sub
                For I2 = 0 To YSiz - 1
                    ' First pass per pixel: mean and population standard deviation over all kept
                    ' darks, found from the sum and sum of squares.
                    SAve = 0.0 : SAveN = 0.0 : Denom = 0.0
                    ' Average all of the dark pixels at the same I1 and I2 point
                    For Iter1 = 0 To NumbDark - 1
                        SVal1 = ImageInput(Iter1).Data(I1, I2)
                        SAve = SAve + SVal1
                        Denom = Denom + SVal1 * SVal1
                        SAveN = SAveN + 1.0
                    Next

                    SAveMean = SAve / SAveN
                    SAveMeanEst = Denom / SAveN - SAveMean * SAveMean

                    If SAveMeanEst >= 0.0 Then
                        SAveMeanEst = Math.Sqrt(SAveMeanEst)
                    Else
                        SAveMeanEst = 0.0
                    End If

                    ' Example with threshold 1.5 and darks 100, 102, 98, 101 and 150: the mean is
                    ' 110.2 and sigma about 19.9, so the band is about 80.3 to 140.1. The value
                    ' 150 is removed and the pixel becomes the mean of the other four, 100.25.
                    Thresh1 = SAveMean + sigthresh * SAveMeanEst
                    Thresh2 = SAveMean - sigthresh * SAveMeanEst
                    SAve = 0.0 : SAveN = 0.0 : Denom = 0.0

                    For Iter1 = 0 To NumbDark - 1
                        SVal1 = ImageInput(Iter1).Data(I1, I2)
                        If SVal1 >= Thresh2 And SVal1 <= Thresh1 Then
                            SAve = SAve + SVal1
                            Denom = Denom + SVal1 * SVal1
                            SAveN = SAveN + 1.0
                            Kept = Kept + 1.0
                        Else
                            Removed = Removed + 1.0
                        End If
                    Next

                    ' If no dark falls inside the band, which can happen with a small threshold,
                    ' SAveMean still holds the unclipped first-pass mean and that value is
                    ' written.
                    If SAveN > 0.0 Then
                        SAveMean = SAve / SAveN
                        SAveMeanEst = Denom / SAveN - SAveMean * SAveMean

                        If SAveMeanEst >= 0.0 Then
                            SAveMeanEst = Math.Sqrt(SAveMeanEst)
                        Else
                            SAveMeanEst = 0.0
                        End If
                    End If

                    OutImageDark.Data(I1, I2) = CSng(SAveMean)
                Next

                ' Both percentages are computed after every row, but the labels and DoEvents are
                ' only refreshed every tenth row.
                Dim DTemp As Double = 100 * I1 / XSiz
                Dim X As Double = 100.0 * Removed / (Removed + Kept)

                If I1 Mod 10 = 0 Then
                    lblStatus2.Text = "Removed: " & Math.Round(X, 2) & "%"
                    lblstatus3.Text = "Averaging Darks, completed: " & Math.Round(DTemp, 1) & "%"
                    Application.DoEvents()
                End If
            Next

            lblstatus3.Text = ""
            Application.DoEvents()
            '
            ' Write the average dark image out to data file in .FITS format
            '
            OutImageDark.N1 = XSiz
            OutImageDark.N2 = YSiz
            ' ImageInput(0) is the first dark kept, because bias frames never hold a slot
            ' permanently. Its exposure becomes the reference exposure that the other stages scale
            ' by.
            OutImageDark.Exposure = ImageInput(0).Exposure
            ImageLib.AddImageInfo(OutImageDark, True)

            lblStatus1.Text = "Writing MasterDark.FITS"
            Application.DoEvents()

            Put("Saving MasterDark.FITS")
            ImageLib.WriteFITS(OutImageDark, MasterFolder & "\MasterDark.FITS", False)
            Application.DoEvents()

        End If

        lblStatus1.Text = "Ready..."
        lblstatus3.Text = ""
        lblStatus2.Text = ""

    End Sub

    '
    ' This routine parses the FITS image file name
    Public Function ParseFileName(ByVal FileName As String, ByRef strType As String, ByRef strBinning As String, ByRef strSeqNum As String) As Boolean
        ' The general format of the FITS files is..
        ' Type_Bin Exp_SeqNum_date_time.fits
        '
        ' For Flats, the format of the filename contains the filter...
        ' Type_Filt_Bin_Exp_SeqNum_date_time.fits

        Dim Temp As String
        Dim IPos As Integer

        Temp = FileName
        Temp = GenLib.GetFileNameNoExtension(Temp)

        ' This underscore is searched in the full FileName but used to slice Temp. The positions
        ' agree as long as the first underscore comes before the extension.
        IPos = InStr(FileName, "_")

        If IPos = 0 Then Return False

        ' Left takes the text before the underscore, and Right keeps everything after it. For
        ' example, Dark_1_001 yields type Dark, then the remainder 1_001.
        strType = Microsoft.VisualBasic.Left(Temp, IPos - 1)
        Temp = Microsoft.VisualBasic.Right(Temp, Len(Temp) - (IPos))

        IPos = InStr(Temp, "_")

        If IPos = 0 Then Return False

        strBinning = Microsoft.VisualBasic.Left(Temp, IPos - 1)
        Temp = Microsoft.VisualBasic.Right(Temp, Len(Temp) - (IPos))

        strSeqNum = Temp

        ParseFileName = True

    End Function

    '
    ' This routine parses the FITS image file name
    Public Function ParseFlatFileName(ByVal FNinput As String, ByRef strType As String, ByRef strFilter As String, ByRef strExp As String, ByRef strSeqNum As String) As Boolean
        ' The general format of the FITS files is..
        ' Type_Bin Exp_SeqNum_date_time.fits
        '
        ' For Flats, the format of the filename contains the filter...
        ' Type_Filt_Bin_Exp_SeqNum_date_time.fits

        Dim Temp As String
        Dim IPos As Integer

        Temp = FNinput
        Temp = GenLib.GetFileNameNoExtension(Temp)

        IPos = InStr(Temp, "_")

        If IPos = 0 Then Return False

        strType = Microsoft.VisualBasic.Left(Temp, IPos - 1)
        Temp = Microsoft.VisualBasic.Right(Temp, Len(Temp) - (IPos))

        IPos = InStr(Temp, "_")

        If IPos = 0 Then Return False

        strFilter = Microsoft.VisualBasic.Left(Temp, IPos - 1)
        Temp = Microsoft.VisualBasic.Right(Temp, Len(Temp) - (IPos))

        IPos = InStr(Temp, "_")

        If IPos = 0 Then Return False

        strExp = Microsoft.VisualBasic.Left(Temp, IPos - 1)
        Temp = Microsoft.VisualBasic.Right(Temp, Len(Temp) - (IPos))

        strSeqNum = Temp

        ParseFlatFileName = True

    End Function
    '
    ' This routine parses the FITS image file name
    Public Function ParseMasterFlatFileName(ByVal FNinput As String, ByRef strType As String, ByRef strFilter As String, ByRef strSeqNum As String) As Boolean
        ' The general format of the master flat files is..
        ' Type_Filt_Bin.fits

        Dim Temp As String
        Dim IPos As Integer

        Temp = FNinput
        Temp = GenLib.GetFileNameNoExtension(Temp)

        IPos = InStr(Temp, "_")

        If IPos = 0 Then Return False

        strType = Microsoft.VisualBasic.Left(Temp, IPos - 1)
        Temp = Microsoft.VisualBasic.Right(Temp, Len(Temp) - (IPos))

        IPos = InStr(Temp, "_")

        If IPos = 0 Then Return False

        strFilter = Microsoft.VisualBasic.Left(Temp, IPos - 1)
        Temp = Microsoft.VisualBasic.Right(Temp, Len(Temp) - (IPos))

        strSeqNum = Temp

        ParseMasterFlatFileName = True
    End Function

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' Only sets the flag. The running stage notices it at its next Kill check, which happens
        ' per file or per image row.
        Kill = True
    End Sub
End Class
