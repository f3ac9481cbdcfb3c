Partial Class fMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdPlateMatch As System.Windows.Forms.Button
    Friend WithEvents PlateSolveDirectoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdNoSymbols As System.Windows.Forms.Button
    Friend WithEvents NearestCatalogStarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CombineImagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AberrationAnalysisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignAndCombineImagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents DarkSubtractToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlatFieldImagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblImageNumber As System.Windows.Forms.Label
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdPrevious As System.Windows.Forms.Button
    Friend WithEvents MultipleSpeckleProcessingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PlateSolveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ApertureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApertureToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApertureToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApertureToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdLucky As System.Windows.Forms.Button
    Friend WithEvents LuckyImageProcessingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAtacama As System.Windows.Forms.Button
    Friend WithEvents chkOrientation As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetReferenceStarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetTargetLocationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeconvolutionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeAFITSCubeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FITSCubeCalibrationToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeMasterDarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeMasterFlatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CropImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SingleStarFocusRunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalibrateImagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpecialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
