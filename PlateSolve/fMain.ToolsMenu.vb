' Handles the main form's Tools menu and its sequence-number check box. Most menu items just show
' another form. Two handlers act on the image picked by ImageNum in the shared ImageData array,
' and one writes a WCS-annotated copy of a file chosen from disk. The cold pixel filter puts the
' current entry in UndoImage and sets HaveUndo before replacing the entry, then redraws through
' mDisplay. Saving with WCS needs Extracted(ImageNum) to be matched already, so plate solving has
' to run before that item is used.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Math
Imports System.IO
Imports ValleRa
Imports ValleRa.ImageLib
Imports ValleRa.GenLib
Imports ValleRa.MatchLib
Imports ValleRa.ExtractLib

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub ColdPixelFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColdPixelFilterToolStripMenuItem.Click
        ' The guard keeps ImageNum inside ImageData, so nothing happens when no images are loaded
        ' or ImageNum is still -1. VB's And does not short-circuit, but none of the three
        ' comparisons index an array, so all of them can be evaluated in any case.
        If NumImages > 0 And ImageNum > -1 And ImageNum < NumImages Then
            Application.UseWaitCursor = True
            ' UndoImage takes the current entry and HaveUndo is raised before the array slot is
            ' reassigned, so the undo state is set up ahead of the change.
            UndoImage = ImageData(ImageNum)
            HaveUndo = True
            ' The filter's return value overwrites the slot in ImageData, and later tools that
            ' read this index see the filtered image.
            ImageData(ImageNum) = ColdPixelFilter(ImageData(ImageNum))
            Application.UseWaitCursor = False
            ' A redraw is needed because mDisplay shows ImageData and is not refreshed by the
            ' assignment above.
            mDisplay.DrawImage()
        End If
    End Sub

    Private Sub StretchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StretchToolStripMenuItem.Click
        ' This uses the same bounds check as the cold pixel filter, so the stretch form opens only
        ' when a valid image is selected.
        If NumImages > 0 And ImageNum > -1 And ImageNum < NumImages Then
            My.Forms.fStretch.Show()
        End If
    End Sub

    Private Sub FFTAlignToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FFTAlignToolStripMenuItem.Click
        My.Forms.fFFTAlign.Show()
    End Sub

    Private Sub LuckySpeckleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LuckySpeckleToolStripMenuItem.Click
        My.Forms.fLuckySpeckle.Show()
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so it runs only if it is attached to an event somewhere
    ''' else.
    ''' </summary>
    Private Sub DriftCalibrationAnalysisToolStripMenuItem_Click(sender As Object, e As EventArgs)
        My.Forms.fDriftCal.Show()
    End Sub

    Private Sub FolderOfFITSToMultipleCubesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FolderOfFITSToMultipleCubesToolStripMenuItem.Click
        My.Forms.fMakeMultipleCubes.Show()
    End Sub

    Private Sub SaveImageWithWCSDataAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveImageWithWCSDataAsToolStripMenuItem.Click
        Dim F As String

        ' A negative ImageNum means no image is selected, and the Extracted lookup below would
        ' fail with it.
        If ImageNum < 0 Then
            MsgBox("Please load an image.")
            Exit Sub
        End If
        ' IsMatched tells whether a plate solution exists for this image; without one,
        ' Extracted(ImageNum).Xform has no solved transform to turn into WCS keywords.
        If Not Extracted(ImageNum).IsMatched Then
            MsgBox("Image has not been platesolved. Please platesolve the image and try again.")
            Exit Sub
        End If

        SaveFileDialog1.Title = "Save FITS file"
        SaveFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        SaveFileDialog1.Filter += "|All files|*.*"

        ' FilterIndex counts from 1, so 1 selects the FIT entry rather than All files.
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        F = SaveFileDialog1.FileName
        ' The WCS values are built from the solved transform and applied to the in-memory image
        ' first, because the header step and WriteFITS both read from that image.
        AddWCSToImage(ImageData(ImageNum), Extracted(ImageNum).Xform)
        ' The False argument asks for the keywords to be added only when the header has none yet;
        ' the handler treats a False return as an existing WCS set. OK retries with True to force
        ' the write. Cancel exits without writing, but AddWCSToImage has already updated the
        ' in-memory image.
        If Not AddWCSDataToHeader(ImageData(ImageNum), False) Then
            If MsgBox("Image header already contains WCS keywords. Adding another set would cause the FITS header to be invalid. Ignore and write file anyway?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                AddWCSDataToHeader(ImageData(ImageNum), True)
            Else
                Exit Sub
            End If
        End If
        ' Writes the updated image, header included, to the path chosen in the save dialog.
        WriteFITS(ImageData(ImageNum), F, True)
    End Sub

    Private Sub AddWCSDataToFITSFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddWCSDataToFITSFileToolStripMenuItem.Click
        Dim InputFileName, InFits, OutFits, Directory, InputFileNameNoExt, Suffix As String
        Dim Success, ok As Boolean

        ' The suffix goes between the base name and a fixed .FITS extension, so picking
        ' C:\data\m31.fit produces C:\data\m31_WCSTEST.FITS in the same folder.
        Suffix = "_WCSTEST"
        OpenFileDialog1.Title = "Select the image file to open"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter += "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter += "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.InitialDirectory = Config.OpenDir
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            InputFileName = OpenFileDialog1.FileName
            Directory = GetDirectory(InputFileName)
            ' fTest.Put records the input path, output path and result on the test form, which
            ' gives a trace of each run.
            My.Forms.fTest.Put(InputFileName)
            OutFits = Directory + "\" + GetFileNameNoExtension(InputFileName) + Suffix + ".FITS"
            My.Forms.fTest.Put(OutFits)
            ' CBool turns the returned value into a Boolean, so any nonzero result is reported as
            ' True.
            ok = CBool(AddWCSDataToFile(InputFileName, OutFits))
            My.Forms.fTest.Put("OK = " + CStr(ok))
        Else
            ' This branch runs when the open dialog closes without OK, so no file is read or
            ' written.
            MsgBox("Could not add WCS data.")
            Exit Sub
        End If
    End Sub

    Private Sub TestToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles TestToolStripMenuItem1.Click
        My.Forms.fTest.Show()
    End Sub

    Private Sub GenerateReferenceStarSetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenerateReferenceStarSetToolStripMenuItem.Click
        My.Forms.fGenRefStars.Show()
    End Sub

    Private Sub AnalyzeFolderOfImagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalyzeFolderOfImagesToolStripMenuItem.Click
        My.Forms.fPlateSolveFolder.Show()
    End Sub

    Private Sub AnalyzeAstrometryResultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalyzeAstrometryResultsToolStripMenuItem.Click
        My.Forms.fMakeObservation.Show()
    End Sub

    Private Sub CompareAstrometryResultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CompareAstrometryResultsToolStripMenuItem.Click
        My.Forms.fCompareSumaries.Show()
    End Sub

    Private Sub FitObservationsToTrajectoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FitObservationsToTrajectoryToolStripMenuItem.Click
        My.Forms.fTrajectories.Show()
    End Sub

    Private Sub ReduceImagesToMakeAstrometricOservationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReduceImagesToMakeAstrometricOservationToolStripMenuItem.Click
        My.Forms.fReduceObservation.Show()
    End Sub

    Private Sub CalculateAstrometricStatisticsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalculateAstrometricStatisticsToolStripMenuItem.Click
        My.Forms.fCalcAstrometricStatistics.Show()
    End Sub

    Private Sub MakeMasterFlatToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles MakeMasterFlatToolStripMenuItem1.Click
        My.Forms.fMakeFlat.Show()
    End Sub

    Private Sub DarkSubtractFoldersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DarkSubtractFoldersToolStripMenuItem.Click
        My.Forms.fDarkSubtractFolder.Show()
    End Sub

    Private Sub FindGaiaStarsInUDCatalogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindGaiaStarsInUDCatalogToolStripMenuItem.Click
        My.Forms.fGaiaLookUp.Show()
    End Sub

    Private Sub MakeUD19SupplementalCatalogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MakeUD19SupplementalCatalogToolStripMenuItem.Click
        My.Forms.fUDSupCat1.Show()
    End Sub

    Private Sub ReadGaiaEDR3CSVFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadGaiaEDR3CSVFileToolStripMenuItem.Click
        My.Forms.fReadGaiaEDR3CSV.Show()
    End Sub


    Private Sub ElongationAnalysisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ElongationAnalysisToolStripMenuItem.Click
        My.Forms.fElongation.Show()
    End Sub

    Private Sub AnalyzeAllImagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalyzeAllImagesToolStripMenuItem.Click
        My.Forms.fAnalyzeAllPSCSVFiles.Show()
    End Sub

    Private Sub ImageProcessingToolToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImageProcessingToolToolStripMenuItem.Click
        My.Forms.fProcessImage.Show()
    End Sub

    Private Sub FullCalibrationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FullCalibrationToolStripMenuItem.Click
        My.Forms.fFullCalibration.Show()
    End Sub

    Private Sub SearchForAsteroidsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SearchForAsteroidsToolStripMenuItem.Click
        My.Forms.fAsteroids.Show()
    End Sub

    Private Sub GaussianLowPassToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GaussianLowPassToolStripMenuItem.Click
        My.Forms.fGLP.Show()
    End Sub

    Private Sub HotPixelFilterToolStripMenuItem_Click_1(sender As Object, e As EventArgs)
    End Sub

    Private Sub BiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BiToolStripMenuItem.Click
        My.Forms.fBin.Show()
    End Sub

    Private Sub TimeSeriesPhotometryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TimeSeriesPhotometryToolStripMenuItem.Click
        My.Forms.fTimeSeriesPhotometry.Show()
    End Sub

    ''' <summary>
    ''' This runs when the checked state of the check box changes. picMain.Select moves focus back to the image
    ''' before the redraw.
    ''' </summary>
    Private Sub chkSeqNum_CheckedChanged(sender As Object, e As EventArgs) Handles chkSeqNum.CheckedChanged
        picMain.Select()
        mDisplay.DrawImage()

    End Sub

    Private Sub FindUCAC4StarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindUCAC4StarToolStripMenuItem.Click
        My.Forms.fFindUCAC4Star.Show()
    End Sub

    Private Sub PhotometryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PhotometryToolStripMenuItem.Click
        My.Forms.fPlateSolveFolder.Show()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose runs even if disposing the designer
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs for both values of disposing; components are released only when
            ' disposing is True and the container exists.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
