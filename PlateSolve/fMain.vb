' Declares the main form's shared state as public fields, so other code working with the form can
' read and change them directly. The fields cover which image and plane are shown, mouse and
' cursor tracking, star statistics, reference and target positions and coordinates, and a set of
' menu items with separators. No methods appear here; every value keeps its language default until
' other code assigns it, except IClickNearest.
Imports System
Imports System.Random
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Runtime.InteropServices

Imports ValleRa
Imports ValleRa.Star2
Imports ValleRa.MathLib
Imports ValleRa.GraphicsLib
Imports ValleRa.MatchLib
Imports ValleRa.ImageLib
Imports ValleRa.ColorLib

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Constants "
    Public NumCatPlate As Integer
    ''' <summary>
    ''' Starts at -1, which differs from the Integer default of 0 and from any zero-based index
    ''' until something assigns it.
    ''' </summary>
    Public IClickNearest As Integer = -1
#End Region

#Region "Variables Viewing an Image"
    Public NumImages As Integer
    Public ImageNum As Integer
    Public PlaneNum As Integer

    Public Grabbed As Boolean
    Public MousePosDown As Vect2        ' Screen Position at Clicked Down Event
    Public ImagePosDown As Vect2        ' Image Position at Clicked Down Event
    Public MousePos As Vect2        ' Current mouse position in screen coordinates

    Public MouseIsInside As Boolean
    Public CursorHideIndex As Integer
    Public grph As GraphicsLib
    Public IsLoaded As Boolean
    Public MouseCalls As Integer
    Public WheelCalls As Integer
    Public DarkLoaded As String
    Public FlatLoaded As String

    Public HaveUndo As Boolean
    Public SpeckleActive As Boolean
    Public HistogramActive As Boolean

#End Region

#Region " Local Variables "
    ''' <summary>
    ''' Stays Nothing until other code allocates the array, so indexing it before then throws.
    ''' </summary>
    Public PowerSpectrum(,) As Double
    Public PSM As Integer
    Public HavePSF As Boolean

    Public Stats As StarStatsType
    Public RefStats As StarStatsType
    Public TargStats As StarStatsType
    Public PrimaryStats As StarStatsType


    Public RefPos As Vect2
    Public TargPos As Vect2

    ' Reference Star Parameters
    Public RefRA As Double
    Public RefDec As Double

    Public TargRA As Double
    Public TargDec As Double

    ''' <summary>
    ''' Both flags start False, as Boolean fields do.
    ''' </summary>
    Public HaveRef As Boolean
    Public HaveTarg As Boolean

    Public LastKnownX As Double
    Public LastKnownY As Double
    Public ParmsChanged As Boolean

#End Region

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses attach handlers to these items, and assigning a new object
    ''' to one of these fields moves those handlers to that object.
    ''' </summary>
    Friend WithEvents ReadGaiaEDR3CSVFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ElongationAnalysisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnalyzeAllImagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveImageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveImageWithWCSDataAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents OpenFITSCubeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents ConfigureDirectoryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents EndToolStripMenuItem As ToolStripMenuItem
End Class
