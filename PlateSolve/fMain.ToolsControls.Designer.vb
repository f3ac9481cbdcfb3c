Partial Class fMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColdPixelFilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StretchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FFTAlignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LuckySpeckleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderOfFITSToMultipleCubesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddWCSDataToFITSFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageProcessingToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullCalibrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchForAsteroidsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GaussianLowPassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimeSeriesPhotometryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkSeqNum As System.Windows.Forms.CheckBox
    Friend WithEvents FindUCAC4StarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PhotometryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TestToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenerateReferenceStarSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrecisionAstrometyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnalyzeFolderOfImagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnalyzeAstrometryResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareAstrometryResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FitObservationsToTrajectoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReduceImagesToMakeAstrometricOservationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CalculateAstrometricStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeMasterFlatToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HotPixelFilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DarkSubtractFoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents FindGaiaStarsInUDCatalogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As ToolStripSeparator
    Friend WithEvents MakeUD19SupplementalCatalogToolStripMenuItem As ToolStripMenuItem
End Class
