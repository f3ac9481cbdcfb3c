Partial Class fMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FITSHeaderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MemoryUsageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FindUCAC4StarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProcessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HotPixelFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ColdPixelFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GaussianLowPassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator
        Me.CropImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SpecialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeconvolutionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StretchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.CombineImagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeMasterFlatToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DarkSubtractToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DarkSubtractFoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FlatFieldImagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CalibrateImagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlignAndCombineImagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LuckyImageProcessingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.ImageProcessingToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FullCalibrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlateSolveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator
        Me.GenerateReferenceStarSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PhotometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator
        Me.PlateSolveDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TimeSeriesPhotometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddWCSDataToFITSFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.FocusRunImageAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SingleStarFocusRunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator
        Me.FITSCubeCalibrationToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeMasterDarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeMasterFlatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MakeAFITSCubeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FolderOfFITSToMultipleCubesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MultipleSpeckleProcessingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator
        Me.FFTAlignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LuckySpeckleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchForAsteroidsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FindGaiaStarsInUDCatalogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator
        Me.MakeUD19SupplementalCatalogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReadGaiaEDR3CSVFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrecisionAstrometyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnalyzeFolderOfImagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnalyzeAstrometryResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripSeparator
        Me.AnalyzeAllImagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompareAstrometryResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FitObservationsToTrajectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator
        Me.ReduceImagesToMakeAstrometricOservationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CalculateAstrometricStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripSeparator
        Me.ElongationAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkSeqNum = New System.Windows.Forms.CheckBox
        Me.chkOrientation = New System.Windows.Forms.CheckBox
        Me.cmdAtacama = New System.Windows.Forms.Button
        Me.cmdLucky = New System.Windows.Forms.Button
        Me.lblImageNumber = New System.Windows.Forms.Label
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdPrevious = New System.Windows.Forms.Button
        Me.cmdNoSymbols = New System.Windows.Forms.Button
        Me.cmdPlateMatch = New System.Windows.Forms.Button
        Me.chkPhotometry = New System.Windows.Forms.CheckBox
        Me.chkMatched = New System.Windows.Forms.CheckBox
        Me.chkCatalog = New System.Windows.Forms.CheckBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdFitsHeader = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.cmdLevels = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.chkExtracted = New System.Windows.Forms.CheckBox
        Me.cmdBrighter = New System.Windows.Forms.Button
        Me.cmdDimmer = New System.Windows.Forms.Button
        Me.cmdAutoScale = New System.Windows.Forms.Button
        Me.cmdZoomIn = New System.Windows.Forms.Button
        Me.cmdZoomOut = New System.Windows.Forms.Button
        Me.cmdFitImage = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusRA = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusDec = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusAlt = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusAz = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusSize = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusLocation = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusValue = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusMag = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.ZoomToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.FakeGaussianStarToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.NearestCatalogStarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AberrationAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator
        Me.ApertureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ApertureToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ApertureToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ApertureToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator
        Me.SetReferenceStarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetTargetLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.picMain = New System.Windows.Forms.PictureBox
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveImageWithWCSDataAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.OpenFITSCubeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.ConfigureDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.EndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ProcessToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.TestToolStripMenuItem, Me.PrecisionAstrometyToolStripMenuItem, Me.AboutToolStripMenuItem, Me.TestToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(3, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(764, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FITSHeaderToolStripMenuItem, Me.ParametersToolStripMenuItem, Me.MemoryUsageToolStripMenuItem, Me.TableToolStripMenuItem, Me.FindUCAC4StarToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'FITSHeaderToolStripMenuItem
        '
        Me.FITSHeaderToolStripMenuItem.Name = "FITSHeaderToolStripMenuItem"
        Me.FITSHeaderToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.FITSHeaderToolStripMenuItem.Text = "FITS Header"
        '
        'ParametersToolStripMenuItem
        '
        Me.ParametersToolStripMenuItem.Name = "ParametersToolStripMenuItem"
        Me.ParametersToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ParametersToolStripMenuItem.Text = "Parameters"
        '
        'MemoryUsageToolStripMenuItem
        '
        Me.MemoryUsageToolStripMenuItem.Name = "MemoryUsageToolStripMenuItem"
        Me.MemoryUsageToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.MemoryUsageToolStripMenuItem.Text = "Memory Usage"
        Me.MemoryUsageToolStripMenuItem.Visible = False
        '
        'TableToolStripMenuItem
        '
        Me.TableToolStripMenuItem.Name = "TableToolStripMenuItem"
        Me.TableToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TableToolStripMenuItem.Text = "Table"
        Me.TableToolStripMenuItem.Visible = False
        '
        'FindUCAC4StarToolStripMenuItem
        '
        Me.FindUCAC4StarToolStripMenuItem.Enabled = False
        Me.FindUCAC4StarToolStripMenuItem.Name = "FindUCAC4StarToolStripMenuItem"
        Me.FindUCAC4StarToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.FindUCAC4StarToolStripMenuItem.Text = "Find UCAC4 Star"
        '
        'ProcessToolStripMenuItem
        '
        Me.ProcessToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HotPixelFilterToolStripMenuItem, Me.ColdPixelFilterToolStripMenuItem, Me.GaussianLowPassToolStripMenuItem, Me.ToolStripMenuItem15, Me.CropImageToolStripMenuItem, Me.BiToolStripMenuItem, Me.SpecialToolStripMenuItem, Me.DeconvolutionToolStripMenuItem, Me.StretchToolStripMenuItem, Me.ToolStripMenuItem5, Me.CombineImagesToolStripMenuItem, Me.MakeMasterFlatToolStripMenuItem1, Me.DarkSubtractToolStripMenuItem, Me.DarkSubtractFoldersToolStripMenuItem, Me.FlatFieldImagesToolStripMenuItem, Me.CalibrateImagesToolStripMenuItem, Me.AlignAndCombineImagesToolStripMenuItem, Me.LuckyImageProcessingToolStripMenuItem, Me.ToolStripMenuItem8, Me.ImageProcessingToolToolStripMenuItem, Me.FullCalibrationToolStripMenuItem, Me.ToolStripMenuItem16})
        Me.ProcessToolStripMenuItem.Name = "ProcessToolStripMenuItem"
        Me.ProcessToolStripMenuItem.Size = New System.Drawing.Size(59, 22)
        Me.ProcessToolStripMenuItem.Text = "Process"
        '
        'HotPixelFilterToolStripMenuItem
        '
        Me.HotPixelFilterToolStripMenuItem.Name = "HotPixelFilterToolStripMenuItem"
        Me.HotPixelFilterToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.HotPixelFilterToolStripMenuItem.Text = "Hot Pixel Filter"
        '
        'ColdPixelFilterToolStripMenuItem
        '
        Me.ColdPixelFilterToolStripMenuItem.Name = "ColdPixelFilterToolStripMenuItem"
        Me.ColdPixelFilterToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ColdPixelFilterToolStripMenuItem.Text = "Cold Pixel Filter"
        '
        'GaussianLowPassToolStripMenuItem
        '
        Me.GaussianLowPassToolStripMenuItem.Name = "GaussianLowPassToolStripMenuItem"
        Me.GaussianLowPassToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.GaussianLowPassToolStripMenuItem.Text = "Gaussian Low Pass..."
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(242, 6)
        '
        'CropImageToolStripMenuItem
        '
        Me.CropImageToolStripMenuItem.Name = "CropImageToolStripMenuItem"
        Me.CropImageToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CropImageToolStripMenuItem.Text = "Crop Image..."
        Me.CropImageToolStripMenuItem.Visible = False
        '
        'BiToolStripMenuItem
        '
        Me.BiToolStripMenuItem.Name = "BiToolStripMenuItem"
        Me.BiToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.BiToolStripMenuItem.Text = "Bin Image..."
        Me.BiToolStripMenuItem.Visible = False
        '
        'SpecialToolStripMenuItem
        '
        Me.SpecialToolStripMenuItem.Name = "SpecialToolStripMenuItem"
        Me.SpecialToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.SpecialToolStripMenuItem.Text = "Normalize Background..."
        Me.SpecialToolStripMenuItem.Visible = False
        '
        'DeconvolutionToolStripMenuItem
        '
        Me.DeconvolutionToolStripMenuItem.Name = "DeconvolutionToolStripMenuItem"
        Me.DeconvolutionToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.DeconvolutionToolStripMenuItem.Text = "Deconvolution..."
        Me.DeconvolutionToolStripMenuItem.Visible = False
        '
        'StretchToolStripMenuItem
        '
        Me.StretchToolStripMenuItem.Name = "StretchToolStripMenuItem"
        Me.StretchToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.StretchToolStripMenuItem.Text = "Stretch..."
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(242, 6)
        '
        'CombineImagesToolStripMenuItem
        '
        Me.CombineImagesToolStripMenuItem.Name = "CombineImagesToolStripMenuItem"
        Me.CombineImagesToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CombineImagesToolStripMenuItem.Text = "Combine Images..."
        '
        'MakeMasterFlatToolStripMenuItem1
        '
        Me.MakeMasterFlatToolStripMenuItem1.Name = "MakeMasterFlatToolStripMenuItem1"
        Me.MakeMasterFlatToolStripMenuItem1.Size = New System.Drawing.Size(245, 22)
        Me.MakeMasterFlatToolStripMenuItem1.Text = "Make Master Flat..."
        '
        'DarkSubtractToolStripMenuItem
        '
        Me.DarkSubtractToolStripMenuItem.Name = "DarkSubtractToolStripMenuItem"
        Me.DarkSubtractToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.DarkSubtractToolStripMenuItem.Text = "Dark Subtract Images..."
        '
        'DarkSubtractFoldersToolStripMenuItem
        '
        Me.DarkSubtractFoldersToolStripMenuItem.Name = "DarkSubtractFoldersToolStripMenuItem"
        Me.DarkSubtractFoldersToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.DarkSubtractFoldersToolStripMenuItem.Text = "Dark Subtract Folder of Images..."
        '
        'FlatFieldImagesToolStripMenuItem
        '
        Me.FlatFieldImagesToolStripMenuItem.Name = "FlatFieldImagesToolStripMenuItem"
        Me.FlatFieldImagesToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.FlatFieldImagesToolStripMenuItem.Text = "Flat Field Images..."
        '
        'CalibrateImagesToolStripMenuItem
        '
        Me.CalibrateImagesToolStripMenuItem.Name = "CalibrateImagesToolStripMenuItem"
        Me.CalibrateImagesToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CalibrateImagesToolStripMenuItem.Text = "Calibrate Images..."
        '
        'AlignAndCombineImagesToolStripMenuItem
        '
        Me.AlignAndCombineImagesToolStripMenuItem.Name = "AlignAndCombineImagesToolStripMenuItem"
        Me.AlignAndCombineImagesToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.AlignAndCombineImagesToolStripMenuItem.Text = "Align and Combine Images..."
        '
        'LuckyImageProcessingToolStripMenuItem
        '
        Me.LuckyImageProcessingToolStripMenuItem.Enabled = False
        Me.LuckyImageProcessingToolStripMenuItem.Name = "LuckyImageProcessingToolStripMenuItem"
        Me.LuckyImageProcessingToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.LuckyImageProcessingToolStripMenuItem.Text = "Lucky Image Processing..."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(242, 6)
        '
        'ImageProcessingToolToolStripMenuItem
        '
        Me.ImageProcessingToolToolStripMenuItem.Name = "ImageProcessingToolToolStripMenuItem"
        Me.ImageProcessingToolToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ImageProcessingToolToolStripMenuItem.Text = "Image Processing Tool..."
        Me.ImageProcessingToolToolStripMenuItem.Visible = False
        '
        'FullCalibrationToolStripMenuItem
        '
        Me.FullCalibrationToolStripMenuItem.Name = "FullCalibrationToolStripMenuItem"
        Me.FullCalibrationToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.FullCalibrationToolStripMenuItem.Text = "Full Calibration..."
        Me.FullCalibrationToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(245, 22)
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlateSolveToolStripMenuItem, Me.ToolStripMenuItem17, Me.GenerateReferenceStarSetToolStripMenuItem, Me.PhotometryToolStripMenuItem, Me.ToolStripMenuItem18, Me.PlateSolveDirectoryToolStripMenuItem, Me.TimeSeriesPhotometryToolStripMenuItem, Me.AddWCSDataToFITSFileToolStripMenuItem, Me.ToolStripMenuItem9, Me.FocusRunImageAnalysisToolStripMenuItem, Me.SingleStarFocusRunToolStripMenuItem, Me.ToolStripMenuItem10, Me.FITSCubeCalibrationToolsToolStripMenuItem, Me.MakeAFITSCubeToolStripMenuItem, Me.FolderOfFITSToMultipleCubesToolStripMenuItem, Me.MultipleSpeckleProcessingToolStripMenuItem, Me.ToolStripMenuItem14, Me.FFTAlignToolStripMenuItem, Me.LuckySpeckleToolStripMenuItem, Me.SearchForAsteroidsToolStripMenuItem, Me.FindGaiaStarsInUDCatalogToolStripMenuItem, Me.ToolStripMenuItem20, Me.MakeUD19SupplementalCatalogToolStripMenuItem, Me.ReadGaiaEDR3CSVFileToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'PlateSolveToolStripMenuItem
        '
        Me.PlateSolveToolStripMenuItem.Name = "PlateSolveToolStripMenuItem"
        Me.PlateSolveToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.PlateSolveToolStripMenuItem.Text = "PlateSolve..."
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(266, 6)
        Me.ToolStripMenuItem17.Visible = False
        '
        'GenerateReferenceStarSetToolStripMenuItem
        '
        Me.GenerateReferenceStarSetToolStripMenuItem.Name = "GenerateReferenceStarSetToolStripMenuItem"
        Me.GenerateReferenceStarSetToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.GenerateReferenceStarSetToolStripMenuItem.Text = "Generate Reference Star Set..."
        Me.GenerateReferenceStarSetToolStripMenuItem.Visible = False
        '
        'PhotometryToolStripMenuItem
        '
        Me.PhotometryToolStripMenuItem.Name = "PhotometryToolStripMenuItem"
        Me.PhotometryToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.PhotometryToolStripMenuItem.Text = "Precision Astrometry, Multiple Files..."
        Me.PhotometryToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(266, 6)
        Me.ToolStripMenuItem18.Visible = False
        '
        'PlateSolveDirectoryToolStripMenuItem
        '
        Me.PlateSolveDirectoryToolStripMenuItem.Name = "PlateSolveDirectoryToolStripMenuItem"
        Me.PlateSolveDirectoryToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.PlateSolveDirectoryToolStripMenuItem.Text = "PlateSolve Multiple Images..."
        '
        'TimeSeriesPhotometryToolStripMenuItem
        '
        Me.TimeSeriesPhotometryToolStripMenuItem.Name = "TimeSeriesPhotometryToolStripMenuItem"
        Me.TimeSeriesPhotometryToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.TimeSeriesPhotometryToolStripMenuItem.Text = "Time Series Photometry..."
        Me.TimeSeriesPhotometryToolStripMenuItem.Visible = False
        '
        'AddWCSDataToFITSFileToolStripMenuItem
        '
        Me.AddWCSDataToFITSFileToolStripMenuItem.Name = "AddWCSDataToFITSFileToolStripMenuItem"
        Me.AddWCSDataToFITSFileToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.AddWCSDataToFITSFileToolStripMenuItem.Text = "Add WCS Data to FITS File..."
        Me.AddWCSDataToFITSFileToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(266, 6)
        Me.ToolStripMenuItem9.Visible = False
        '
        'FocusRunImageAnalysisToolStripMenuItem
        '
        Me.FocusRunImageAnalysisToolStripMenuItem.Name = "FocusRunImageAnalysisToolStripMenuItem"
        Me.FocusRunImageAnalysisToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.FocusRunImageAnalysisToolStripMenuItem.Text = "Focus Run Analysis"
        '
        'SingleStarFocusRunToolStripMenuItem
        '
        Me.SingleStarFocusRunToolStripMenuItem.Name = "SingleStarFocusRunToolStripMenuItem"
        Me.SingleStarFocusRunToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SingleStarFocusRunToolStripMenuItem.Text = "Single Star Focus Run Analysis"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(266, 6)
        '
        'FITSCubeCalibrationToolsToolStripMenuItem
        '
        Me.FITSCubeCalibrationToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MakeMasterDarkToolStripMenuItem, Me.MakeMasterFlatToolStripMenuItem})
        Me.FITSCubeCalibrationToolsToolStripMenuItem.Name = "FITSCubeCalibrationToolsToolStripMenuItem"
        Me.FITSCubeCalibrationToolsToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.FITSCubeCalibrationToolsToolStripMenuItem.Text = "FITS Cube Calibration Tools"
        Me.FITSCubeCalibrationToolsToolStripMenuItem.Visible = False
        '
        'MakeMasterDarkToolStripMenuItem
        '
        Me.MakeMasterDarkToolStripMenuItem.Name = "MakeMasterDarkToolStripMenuItem"
        Me.MakeMasterDarkToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.MakeMasterDarkToolStripMenuItem.Text = "Average Image Cubes..."
        '
        'MakeMasterFlatToolStripMenuItem
        '
        Me.MakeMasterFlatToolStripMenuItem.Name = "MakeMasterFlatToolStripMenuItem"
        Me.MakeMasterFlatToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.MakeMasterFlatToolStripMenuItem.Text = "Calibrate Image Cubes..."
        '
        'MakeAFITSCubeToolStripMenuItem
        '
        Me.MakeAFITSCubeToolStripMenuItem.Name = "MakeAFITSCubeToolStripMenuItem"
        Me.MakeAFITSCubeToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.MakeAFITSCubeToolStripMenuItem.Text = "Make FITS Cube(s)..."
        Me.MakeAFITSCubeToolStripMenuItem.Visible = False
        '
        'FolderOfFITSToMultipleCubesToolStripMenuItem
        '
        Me.FolderOfFITSToMultipleCubesToolStripMenuItem.Name = "FolderOfFITSToMultipleCubesToolStripMenuItem"
        Me.FolderOfFITSToMultipleCubesToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.FolderOfFITSToMultipleCubesToolStripMenuItem.Text = "Make Multiple Cubes..."
        Me.FolderOfFITSToMultipleCubesToolStripMenuItem.Visible = False
        '
        'MultipleSpeckleProcessingToolStripMenuItem
        '
        Me.MultipleSpeckleProcessingToolStripMenuItem.Name = "MultipleSpeckleProcessingToolStripMenuItem"
        Me.MultipleSpeckleProcessingToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.MultipleSpeckleProcessingToolStripMenuItem.Text = "Process FITS Cube(s)..."
        Me.MultipleSpeckleProcessingToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(266, 6)
        Me.ToolStripMenuItem14.Visible = False
        '
        'FFTAlignToolStripMenuItem
        '
        Me.FFTAlignToolStripMenuItem.Name = "FFTAlignToolStripMenuItem"
        Me.FFTAlignToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.FFTAlignToolStripMenuItem.Text = "FFT Align"
        Me.FFTAlignToolStripMenuItem.Visible = False
        '
        'LuckySpeckleToolStripMenuItem
        '
        Me.LuckySpeckleToolStripMenuItem.Name = "LuckySpeckleToolStripMenuItem"
        Me.LuckySpeckleToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.LuckySpeckleToolStripMenuItem.Text = "Lucky Speckle..."
        Me.LuckySpeckleToolStripMenuItem.Visible = False
        '
        'SearchForAsteroidsToolStripMenuItem
        '
        Me.SearchForAsteroidsToolStripMenuItem.Name = "SearchForAsteroidsToolStripMenuItem"
        Me.SearchForAsteroidsToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SearchForAsteroidsToolStripMenuItem.Text = "Search for Asteroids..."
        Me.SearchForAsteroidsToolStripMenuItem.Visible = False
        '
        'FindGaiaStarsInUDCatalogToolStripMenuItem
        '
        Me.FindGaiaStarsInUDCatalogToolStripMenuItem.Name = "FindGaiaStarsInUDCatalogToolStripMenuItem"
        Me.FindGaiaStarsInUDCatalogToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.FindGaiaStarsInUDCatalogToolStripMenuItem.Text = "Find Gaia Stars in UD Catalog..."
        Me.FindGaiaStarsInUDCatalogToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(266, 6)
        Me.ToolStripMenuItem20.Visible = False
        '
        'MakeUD19SupplementalCatalogToolStripMenuItem
        '
        Me.MakeUD19SupplementalCatalogToolStripMenuItem.Name = "MakeUD19SupplementalCatalogToolStripMenuItem"
        Me.MakeUD19SupplementalCatalogToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.MakeUD19SupplementalCatalogToolStripMenuItem.Text = "Make UD-19 Supplemental Catalog..."
        Me.MakeUD19SupplementalCatalogToolStripMenuItem.Visible = False
        '
        'ReadGaiaEDR3CSVFileToolStripMenuItem
        '
        Me.ReadGaiaEDR3CSVFileToolStripMenuItem.Name = "ReadGaiaEDR3CSVFileToolStripMenuItem"
        Me.ReadGaiaEDR3CSVFileToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.ReadGaiaEDR3CSVFileToolStripMenuItem.Text = "Read Gaia EDR3 CSV File..."
        Me.ReadGaiaEDR3CSVFileToolStripMenuItem.Visible = False
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(39, 22)
        Me.TestToolStripMenuItem.Text = "Test"
        Me.TestToolStripMenuItem.Visible = False
        '
        'PrecisionAstrometyToolStripMenuItem
        '
        Me.PrecisionAstrometyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnalyzeFolderOfImagesToolStripMenuItem, Me.AnalyzeAstrometryResultsToolStripMenuItem, Me.ToolStripMenuItem22, Me.AnalyzeAllImagesToolStripMenuItem, Me.CompareAstrometryResultsToolStripMenuItem, Me.FitObservationsToTrajectoryToolStripMenuItem, Me.ToolStripMenuItem19, Me.ReduceImagesToMakeAstrometricOservationToolStripMenuItem, Me.CalculateAstrometricStatisticsToolStripMenuItem, Me.ToolStripMenuItem21, Me.ElongationAnalysisToolStripMenuItem})
        Me.PrecisionAstrometyToolStripMenuItem.Name = "PrecisionAstrometyToolStripMenuItem"
        Me.PrecisionAstrometyToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.PrecisionAstrometyToolStripMenuItem.Text = "Astrometry"
        '
        'AnalyzeFolderOfImagesToolStripMenuItem
        '
        Me.AnalyzeFolderOfImagesToolStripMenuItem.Name = "AnalyzeFolderOfImagesToolStripMenuItem"
        Me.AnalyzeFolderOfImagesToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.AnalyzeFolderOfImagesToolStripMenuItem.Text = "PlateSolve Folder of Images..."
        '
        'AnalyzeAstrometryResultsToolStripMenuItem
        '
        Me.AnalyzeAstrometryResultsToolStripMenuItem.Name = "AnalyzeAstrometryResultsToolStripMenuItem"
        Me.AnalyzeAstrometryResultsToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.AnalyzeAstrometryResultsToolStripMenuItem.Text = "Make Observation(s) from PS Results..."
        Me.AnalyzeAstrometryResultsToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(343, 6)
        Me.ToolStripMenuItem22.Visible = False
        '
        'AnalyzeAllImagesToolStripMenuItem
        '
        Me.AnalyzeAllImagesToolStripMenuItem.Name = "AnalyzeAllImagesToolStripMenuItem"
        Me.AnalyzeAllImagesToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.AnalyzeAllImagesToolStripMenuItem.Text = "Analyze Platesolve CSV Files..."
        Me.AnalyzeAllImagesToolStripMenuItem.Visible = False
        '
        'CompareAstrometryResultsToolStripMenuItem
        '
        Me.CompareAstrometryResultsToolStripMenuItem.Name = "CompareAstrometryResultsToolStripMenuItem"
        Me.CompareAstrometryResultsToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.CompareAstrometryResultsToolStripMenuItem.Text = "Compare Summaries..."
        Me.CompareAstrometryResultsToolStripMenuItem.Visible = False
        '
        'FitObservationsToTrajectoryToolStripMenuItem
        '
        Me.FitObservationsToTrajectoryToolStripMenuItem.Name = "FitObservationsToTrajectoryToolStripMenuItem"
        Me.FitObservationsToTrajectoryToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.FitObservationsToTrajectoryToolStripMenuItem.Text = "Fit Observations to Trajectory...."
        Me.FitObservationsToTrajectoryToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(343, 6)
        Me.ToolStripMenuItem19.Visible = False
        '
        'ReduceImagesToMakeAstrometricOservationToolStripMenuItem
        '
        Me.ReduceImagesToMakeAstrometricOservationToolStripMenuItem.Name = "ReduceImagesToMakeAstrometricOservationToolStripMenuItem"
        Me.ReduceImagesToMakeAstrometricOservationToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.ReduceImagesToMakeAstrometricOservationToolStripMenuItem.Text = "Reduce Images to Make Astrometric Observations..."
        Me.ReduceImagesToMakeAstrometricOservationToolStripMenuItem.Visible = False
        '
        'CalculateAstrometricStatisticsToolStripMenuItem
        '
        Me.CalculateAstrometricStatisticsToolStripMenuItem.Name = "CalculateAstrometricStatisticsToolStripMenuItem"
        Me.CalculateAstrometricStatisticsToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.CalculateAstrometricStatisticsToolStripMenuItem.Text = "Calculate Astrometric Statistics..."
        Me.CalculateAstrometricStatisticsToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(343, 6)
        Me.ToolStripMenuItem21.Visible = False
        '
        'ElongationAnalysisToolStripMenuItem
        '
        Me.ElongationAnalysisToolStripMenuItem.Name = "ElongationAnalysisToolStripMenuItem"
        Me.ElongationAnalysisToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.ElongationAnalysisToolStripMenuItem.Text = "Elongation Analysis"
        Me.ElongationAnalysisToolStripMenuItem.Visible = False
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'TestToolStripMenuItem1
        '
        Me.TestToolStripMenuItem1.Name = "TestToolStripMenuItem1"
        Me.TestToolStripMenuItem1.Size = New System.Drawing.Size(39, 22)
        Me.TestToolStripMenuItem1.Text = "Test"
        Me.TestToolStripMenuItem1.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.Controls.Add(Me.chkSeqNum)
        Me.Panel2.Controls.Add(Me.chkOrientation)
        Me.Panel2.Controls.Add(Me.cmdAtacama)
        Me.Panel2.Controls.Add(Me.cmdLucky)
        Me.Panel2.Controls.Add(Me.lblImageNumber)
        Me.Panel2.Controls.Add(Me.cmdNext)
        Me.Panel2.Controls.Add(Me.cmdPrevious)
        Me.Panel2.Controls.Add(Me.cmdNoSymbols)
        Me.Panel2.Controls.Add(Me.cmdPlateMatch)
        Me.Panel2.Controls.Add(Me.chkPhotometry)
        Me.Panel2.Controls.Add(Me.chkMatched)
        Me.Panel2.Controls.Add(Me.chkCatalog)
        Me.Panel2.Controls.Add(Me.cmdSave)
        Me.Panel2.Controls.Add(Me.cmdFitsHeader)
        Me.Panel2.Controls.Add(Me.cmdOpen)
        Me.Panel2.Controls.Add(Me.cmdLevels)
        Me.Panel2.Controls.Add(Me.lblStatus)
        Me.Panel2.Controls.Add(Me.chkExtracted)
        Me.Panel2.Controls.Add(Me.cmdBrighter)
        Me.Panel2.Controls.Add(Me.cmdDimmer)
        Me.Panel2.Controls.Add(Me.cmdAutoScale)
        Me.Panel2.Controls.Add(Me.cmdZoomIn)
        Me.Panel2.Controls.Add(Me.cmdZoomOut)
        Me.Panel2.Controls.Add(Me.cmdFitImage)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(764, 27)
        Me.Panel2.TabIndex = 2
        '
        'chkSeqNum
        '
        Me.chkSeqNum.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSeqNum.Location = New System.Drawing.Point(382, 0)
        Me.chkSeqNum.Name = "chkSeqNum"
        Me.chkSeqNum.Size = New System.Drawing.Size(21, 27)
        Me.chkSeqNum.TabIndex = 27
        Me.chkSeqNum.Text = "N"
        Me.chkSeqNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSeqNum.UseVisualStyleBackColor = True
        '
        'chkOrientation
        '
        Me.chkOrientation.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkOrientation.Image = My.Resources.Resources._25X22_Orientation2
        Me.chkOrientation.Location = New System.Drawing.Point(476, 0)
        Me.chkOrientation.Name = "chkOrientation"
        Me.chkOrientation.Size = New System.Drawing.Size(25, 27)
        Me.chkOrientation.TabIndex = 26
        Me.chkOrientation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOrientation.UseVisualStyleBackColor = True
        '
        'cmdAtacama
        '
        Me.cmdAtacama.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdAtacama.Image = My.Resources.Resources._25X22_Atacama21
        Me.cmdAtacama.Location = New System.Drawing.Point(500, 0)
        Me.cmdAtacama.Name = "cmdAtacama"
        Me.cmdAtacama.Size = New System.Drawing.Size(29, 27)
        Me.cmdAtacama.TabIndex = 25
        Me.cmdAtacama.UseVisualStyleBackColor = True
        '
        'cmdLucky
        '
        Me.cmdLucky.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdLucky.Image = My.Resources.Resources._25X22_BrightGreen_L
        Me.cmdLucky.Location = New System.Drawing.Point(609, 0)
        Me.cmdLucky.Name = "cmdLucky"
        Me.cmdLucky.Size = New System.Drawing.Size(29, 27)
        Me.cmdLucky.TabIndex = 24
        Me.cmdLucky.UseVisualStyleBackColor = True
        '
        'lblImageNumber
        '
        Me.lblImageNumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageNumber.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblImageNumber.Location = New System.Drawing.Point(555, 2)
        Me.lblImageNumber.Name = "lblImageNumber"
        Me.lblImageNumber.Size = New System.Drawing.Size(30, 23)
        Me.lblImageNumber.TabIndex = 23
        Me.lblImageNumber.Text = "9999"
        Me.lblImageNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdNext
        '
        Me.cmdNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdNext.Image = My.Resources.Resources._22X20_ForwardArrow
        Me.cmdNext.Location = New System.Drawing.Point(585, 0)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(25, 27)
        Me.cmdNext.TabIndex = 22
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdPrevious
        '
        Me.cmdPrevious.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdPrevious.Image = My.Resources.Resources._22X20_BackArrow
        Me.cmdPrevious.Location = New System.Drawing.Point(532, 0)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(25, 27)
        Me.cmdPrevious.TabIndex = 21
        Me.cmdPrevious.UseVisualStyleBackColor = True
        '
        'cmdNoSymbols
        '
        Me.cmdNoSymbols.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdNoSymbols.Location = New System.Drawing.Point(402, 0)
        Me.cmdNoSymbols.Name = "cmdNoSymbols"
        Me.cmdNoSymbols.Size = New System.Drawing.Size(19, 27)
        Me.cmdNoSymbols.TabIndex = 20
        Me.cmdNoSymbols.UseVisualStyleBackColor = True
        '
        'cmdPlateMatch
        '
        Me.cmdPlateMatch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdPlateMatch.Image = My.Resources.Resources._25X22_PS_Purp
        Me.cmdPlateMatch.Location = New System.Drawing.Point(448, 0)
        Me.cmdPlateMatch.Name = "cmdPlateMatch"
        Me.cmdPlateMatch.Size = New System.Drawing.Size(29, 27)
        Me.cmdPlateMatch.TabIndex = 19
        Me.cmdPlateMatch.UseVisualStyleBackColor = True
        '
        'chkPhotometry
        '
        Me.chkPhotometry.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPhotometry.Image = CType(resources.GetObject("chkPhotometry.Image"), System.Drawing.Image)
        Me.chkPhotometry.Location = New System.Drawing.Point(420, 0)
        Me.chkPhotometry.Name = "chkPhotometry"
        Me.chkPhotometry.Size = New System.Drawing.Size(29, 27)
        Me.chkPhotometry.TabIndex = 18
        Me.chkPhotometry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkPhotometry.UseVisualStyleBackColor = True
        '
        'chkMatched
        '
        Me.chkMatched.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMatched.Image = CType(resources.GetObject("chkMatched.Image"), System.Drawing.Image)
        Me.chkMatched.Location = New System.Drawing.Point(354, 0)
        Me.chkMatched.Name = "chkMatched"
        Me.chkMatched.Size = New System.Drawing.Size(29, 27)
        Me.chkMatched.TabIndex = 17
        Me.chkMatched.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkMatched.UseVisualStyleBackColor = True
        '
        'chkCatalog
        '
        Me.chkCatalog.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCatalog.Image = CType(resources.GetObject("chkCatalog.Image"), System.Drawing.Image)
        Me.chkCatalog.Location = New System.Drawing.Point(326, 0)
        Me.chkCatalog.Name = "chkCatalog"
        Me.chkCatalog.Size = New System.Drawing.Size(29, 27)
        Me.chkCatalog.TabIndex = 16
        Me.chkCatalog.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCatalog.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(30, 0)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(29, 27)
        Me.cmdSave.TabIndex = 14
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdFitsHeader
        '
        Me.cmdFitsHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdFitsHeader.Image = CType(resources.GetObject("cmdFitsHeader.Image"), System.Drawing.Image)
        Me.cmdFitsHeader.Location = New System.Drawing.Point(58, 0)
        Me.cmdFitsHeader.Name = "cmdFitsHeader"
        Me.cmdFitsHeader.Size = New System.Drawing.Size(29, 27)
        Me.cmdFitsHeader.TabIndex = 13
        Me.cmdFitsHeader.UseVisualStyleBackColor = True
        '
        'cmdOpen
        '
        Me.cmdOpen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdOpen.Image = CType(resources.GetObject("cmdOpen.Image"), System.Drawing.Image)
        Me.cmdOpen.Location = New System.Drawing.Point(2, 0)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(29, 27)
        Me.cmdOpen.TabIndex = 12
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'cmdLevels
        '
        Me.cmdLevels.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdLevels.Image = CType(resources.GetObject("cmdLevels.Image"), System.Drawing.Image)
        Me.cmdLevels.Location = New System.Drawing.Point(170, 0)
        Me.cmdLevels.Name = "cmdLevels"
        Me.cmdLevels.Size = New System.Drawing.Size(35, 27)
        Me.cmdLevels.TabIndex = 11
        Me.cmdLevels.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Location = New System.Drawing.Point(652, 2)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(109, 23)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.Text = "Label"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatus.Visible = False
        '
        'chkExtracted
        '
        Me.chkExtracted.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkExtracted.Image = CType(resources.GetObject("chkExtracted.Image"), System.Drawing.Image)
        Me.chkExtracted.Location = New System.Drawing.Point(298, 0)
        Me.chkExtracted.Name = "chkExtracted"
        Me.chkExtracted.Size = New System.Drawing.Size(29, 27)
        Me.chkExtracted.TabIndex = 9
        Me.chkExtracted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkExtracted.UseVisualStyleBackColor = True
        '
        'cmdBrighter
        '
        Me.cmdBrighter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdBrighter.Image = CType(resources.GetObject("cmdBrighter.Image"), System.Drawing.Image)
        Me.cmdBrighter.Location = New System.Drawing.Point(270, 0)
        Me.cmdBrighter.Name = "cmdBrighter"
        Me.cmdBrighter.Size = New System.Drawing.Size(29, 27)
        Me.cmdBrighter.TabIndex = 5
        Me.cmdBrighter.UseVisualStyleBackColor = True
        '
        'cmdDimmer
        '
        Me.cmdDimmer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdDimmer.Image = CType(resources.GetObject("cmdDimmer.Image"), System.Drawing.Image)
        Me.cmdDimmer.Location = New System.Drawing.Point(204, 0)
        Me.cmdDimmer.Name = "cmdDimmer"
        Me.cmdDimmer.Size = New System.Drawing.Size(29, 27)
        Me.cmdDimmer.TabIndex = 4
        Me.cmdDimmer.UseVisualStyleBackColor = True
        '
        'cmdAutoScale
        '
        Me.cmdAutoScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoScale.ForeColor = System.Drawing.Color.Black
        Me.cmdAutoScale.Location = New System.Drawing.Point(232, 0)
        Me.cmdAutoScale.Name = "cmdAutoScale"
        Me.cmdAutoScale.Size = New System.Drawing.Size(39, 27)
        Me.cmdAutoScale.TabIndex = 3
        Me.cmdAutoScale.Text = "Auto"
        Me.cmdAutoScale.UseVisualStyleBackColor = True
        '
        'cmdZoomIn
        '
        Me.cmdZoomIn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdZoomIn.Image = CType(resources.GetObject("cmdZoomIn.Image"), System.Drawing.Image)
        Me.cmdZoomIn.Location = New System.Drawing.Point(142, 0)
        Me.cmdZoomIn.Name = "cmdZoomIn"
        Me.cmdZoomIn.Size = New System.Drawing.Size(29, 27)
        Me.cmdZoomIn.TabIndex = 2
        Me.cmdZoomIn.UseVisualStyleBackColor = True
        '
        'cmdZoomOut
        '
        Me.cmdZoomOut.ForeColor = System.Drawing.Color.White
        Me.cmdZoomOut.Image = CType(resources.GetObject("cmdZoomOut.Image"), System.Drawing.Image)
        Me.cmdZoomOut.Location = New System.Drawing.Point(86, 0)
        Me.cmdZoomOut.Name = "cmdZoomOut"
        Me.cmdZoomOut.Size = New System.Drawing.Size(29, 27)
        Me.cmdZoomOut.TabIndex = 1
        Me.cmdZoomOut.UseVisualStyleBackColor = True
        '
        'cmdFitImage
        '
        Me.cmdFitImage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdFitImage.Image = CType(resources.GetObject("cmdFitImage.Image"), System.Drawing.Image)
        Me.cmdFitImage.Location = New System.Drawing.Point(114, 0)
        Me.cmdFitImage.Name = "cmdFitImage"
        Me.cmdFitImage.Size = New System.Drawing.Size(29, 27)
        Me.cmdFitImage.TabIndex = 0
        Me.cmdFitImage.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.statusRA, Me.statusDec, Me.statusAlt, Me.statusAz, Me.statusSize, Me.statusLocation, Me.statusValue, Me.statusMag, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 408)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(764, 24)
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(10, 19)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'statusRA
        '
        Me.statusRA.AutoSize = False
        Me.statusRA.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusRA.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusRA.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusRA.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusRA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusRA.Name = "statusRA"
        Me.statusRA.Size = New System.Drawing.Size(105, 19)
        Me.statusRA.Text = "RA  23 59 59.999"
        Me.statusRA.ToolTipText = "Right Ascension"
        '
        'statusDec
        '
        Me.statusDec.AutoSize = False
        Me.statusDec.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusDec.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusDec.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusDec.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusDec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusDec.Name = "statusDec"
        Me.statusDec.Size = New System.Drawing.Size(110, 19)
        Me.statusDec.Text = "Dec  -89 59 59.99"
        Me.statusDec.ToolTipText = "Declination"
        '
        'statusAlt
        '
        Me.statusAlt.AutoSize = False
        Me.statusAlt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusAlt.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusAlt.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusAlt.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusAlt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusAlt.Name = "statusAlt"
        Me.statusAlt.Size = New System.Drawing.Size(64, 19)
        Me.statusAlt.Text = "Alt 45.68"
        Me.statusAlt.ToolTipText = "Rotation"
        '
        'statusAz
        '
        Me.statusAz.AutoSize = False
        Me.statusAz.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusAz.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusAz.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusAz.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusAz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusAz.Name = "statusAz"
        Me.statusAz.Size = New System.Drawing.Size(64, 19)
        Me.statusAz.Text = "Az 349.34"
        '
        'statusSize
        '
        Me.statusSize.AutoSize = False
        Me.statusSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusSize.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusSize.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusSize.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusSize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusSize.Name = "statusSize"
        Me.statusSize.Size = New System.Drawing.Size(115, 19)
        Me.statusSize.Text = "4096 X 4096 X 9999"
        Me.statusSize.ToolTipText = "Field of View"
        '
        'statusLocation
        '
        Me.statusLocation.AutoSize = False
        Me.statusLocation.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusLocation.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusLocation.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusLocation.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusLocation.Name = "statusLocation"
        Me.statusLocation.Size = New System.Drawing.Size(90, 19)
        Me.statusLocation.Text = "9999,9999"
        Me.statusLocation.ToolTipText = "Altitude"
        '
        'statusValue
        '
        Me.statusValue.AutoSize = False
        Me.statusValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusValue.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusValue.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusValue.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusValue.Name = "statusValue"
        Me.statusValue.Size = New System.Drawing.Size(130, 19)
        Me.statusValue.Text = "255.99,255.99,255.99"
        Me.statusValue.ToolTipText = "Azimuth"
        '
        'statusMag
        '
        Me.statusMag.AutoSize = False
        Me.statusMag.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.statusMag.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusMag.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusMag.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statusMag.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.statusMag.Name = "statusMag"
        Me.statusMag.Size = New System.Drawing.Size(50, 19)
        Me.statusMag.Text = "1600%"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(10, 19)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ZoomToolStripMenuItem, Me.ZoomToolStripMenuItem1, Me.ToolStripMenuItem3, Me.ZoomToolStripMenuItem2, Me.ZoomToolStripMenuItem3, Me.FakeGaussianStarToolStripMenuItem, Me.NearestCatalogStarToolStripMenuItem, Me.AberrationAnalysisToolStripMenuItem, Me.ToolStripMenuItem12, Me.ApertureToolStripMenuItem, Me.ApertureToolStripMenuItem2, Me.ApertureToolStripMenuItem1, Me.ApertureToolStripMenuItem3, Me.ToolStripMenuItem13, Me.SetReferenceStarToolStripMenuItem, Me.SetTargetLocationToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(229, 320)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItem1.Text = "Center"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(225, 6)
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ZoomToolStripMenuItem.Text = "Zoom +"
        '
        'ZoomToolStripMenuItem1
        '
        Me.ZoomToolStripMenuItem1.Name = "ZoomToolStripMenuItem1"
        Me.ZoomToolStripMenuItem1.Size = New System.Drawing.Size(228, 22)
        Me.ZoomToolStripMenuItem1.Text = "Zoom ++"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(225, 6)
        '
        'ZoomToolStripMenuItem2
        '
        Me.ZoomToolStripMenuItem2.Name = "ZoomToolStripMenuItem2"
        Me.ZoomToolStripMenuItem2.Size = New System.Drawing.Size(228, 22)
        Me.ZoomToolStripMenuItem2.Text = "Zoom -"
        '
        'ZoomToolStripMenuItem3
        '
        Me.ZoomToolStripMenuItem3.Name = "ZoomToolStripMenuItem3"
        Me.ZoomToolStripMenuItem3.Size = New System.Drawing.Size(228, 22)
        Me.ZoomToolStripMenuItem3.Text = "Zoom --"
        '
        'FakeGaussianStarToolStripMenuItem
        '
        Me.FakeGaussianStarToolStripMenuItem.Name = "FakeGaussianStarToolStripMenuItem"
        Me.FakeGaussianStarToolStripMenuItem.Size = New System.Drawing.Size(225, 6)
        '
        'NearestCatalogStarToolStripMenuItem
        '
        Me.NearestCatalogStarToolStripMenuItem.Name = "NearestCatalogStarToolStripMenuItem"
        Me.NearestCatalogStarToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.NearestCatalogStarToolStripMenuItem.Text = "Nearest Catalog Star"
        '
        'AberrationAnalysisToolStripMenuItem
        '
        Me.AberrationAnalysisToolStripMenuItem.Name = "AberrationAnalysisToolStripMenuItem"
        Me.AberrationAnalysisToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.AberrationAnalysisToolStripMenuItem.Text = "Select for Aberration Analysis"
        Me.AberrationAnalysisToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(225, 6)
        '
        'ApertureToolStripMenuItem
        '
        Me.ApertureToolStripMenuItem.Name = "ApertureToolStripMenuItem"
        Me.ApertureToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ApertureToolStripMenuItem.Text = "Aperture +"
        '
        'ApertureToolStripMenuItem2
        '
        Me.ApertureToolStripMenuItem2.Name = "ApertureToolStripMenuItem2"
        Me.ApertureToolStripMenuItem2.Size = New System.Drawing.Size(228, 22)
        Me.ApertureToolStripMenuItem2.Text = "Aperture ++"
        '
        'ApertureToolStripMenuItem1
        '
        Me.ApertureToolStripMenuItem1.Name = "ApertureToolStripMenuItem1"
        Me.ApertureToolStripMenuItem1.Size = New System.Drawing.Size(228, 22)
        Me.ApertureToolStripMenuItem1.Text = "Aperture -"
        '
        'ApertureToolStripMenuItem3
        '
        Me.ApertureToolStripMenuItem3.Name = "ApertureToolStripMenuItem3"
        Me.ApertureToolStripMenuItem3.Size = New System.Drawing.Size(228, 22)
        Me.ApertureToolStripMenuItem3.Text = "Aperture --"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(225, 6)
        '
        'SetReferenceStarToolStripMenuItem
        '
        Me.SetReferenceStarToolStripMenuItem.Name = "SetReferenceStarToolStripMenuItem"
        Me.SetReferenceStarToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.SetReferenceStarToolStripMenuItem.Text = "Set Reference Location"
        '
        'SetTargetLocationToolStripMenuItem
        '
        Me.SetTargetLocationToolStripMenuItem.Name = "SetTargetLocationToolStripMenuItem"
        Me.SetTargetLocationToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.SetTargetLocationToolStripMenuItem.Text = "Set Target Location"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(737, 51)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(27, 357)
        Me.Panel1.TabIndex = 16
        '
        'picMain
        '
        Me.picMain.BackColor = System.Drawing.Color.Blue
        Me.picMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.picMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMain.Location = New System.Drawing.Point(0, 51)
        Me.picMain.Name = "picMain"
        Me.picMain.Size = New System.Drawing.Size(764, 381)
        Me.picMain.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picMain.TabIndex = 15
        Me.picMain.TabStop = False
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.OpenToolStripMenuItem.Text = "Open Image..."
        '
        'SaveImageToolStripMenuItem
        '
        Me.SaveImageToolStripMenuItem.Name = "SaveImageToolStripMenuItem"
        Me.SaveImageToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.SaveImageToolStripMenuItem.Text = "Save Image As..."
        '
        'SaveImageWithWCSDataAsToolStripMenuItem
        '
        Me.SaveImageWithWCSDataAsToolStripMenuItem.Name = "SaveImageWithWCSDataAsToolStripMenuItem"
        Me.SaveImageWithWCSDataAsToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.SaveImageWithWCSDataAsToolStripMenuItem.Text = "Save Image with WCS data As..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(236, 6)
        '
        'OpenFITSCubeToolStripMenuItem
        '
        Me.OpenFITSCubeToolStripMenuItem.Name = "OpenFITSCubeToolStripMenuItem"
        Me.OpenFITSCubeToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.OpenFITSCubeToolStripMenuItem.Text = "Open FITS Cube..."
        Me.OpenFITSCubeToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(236, 6)
        Me.ToolStripMenuItem6.Visible = False
        '
        'ConfigureDirectoryToolStripMenuItem
        '
        Me.ConfigureDirectoryToolStripMenuItem.Name = "ConfigureDirectoryToolStripMenuItem"
        Me.ConfigureDirectoryToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.ConfigureDirectoryToolStripMenuItem.Text = "Configure Catalog Locations..."
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(236, 6)
        '
        'EndToolStripMenuItem
        '
        Me.EndToolStripMenuItem.Name = "EndToolStripMenuItem"
        Me.EndToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.EndToolStripMenuItem.Text = "Exit"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveImageToolStripMenuItem, Me.SaveImageWithWCSDataAsToolStripMenuItem, Me.ToolStripMenuItem4, Me.OpenFITSCubeToolStripMenuItem, Me.ToolStripMenuItem6, Me.ConfigureDirectoryToolStripMenuItem, Me.ToolStripMenuItem7, Me.EndToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 22)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 432)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.picMain)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(685, 424)
        Me.Name = "fMain"
        Me.Text = "PlateSolve 3"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
