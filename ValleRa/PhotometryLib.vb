Public Class PhotometryLib

    Public Structure PhotoStatsType
        Dim BGMean As Double 'Average background in the annulus
        Dim BGSigma As Double 'Sigma of background
        Dim Signal As Double 'Total counts within the aperture, background removed
        Dim MoffatDiam As Double 'Moffat FWHM in pixels
        Dim RMSDiam As Double 'Twice the RMS radius in pixels
        Dim AR As Double 'Ratio of the eigen values' square roots
        Dim Theta As Double 'Angle of the long axis to the x axis in radians
        Dim ApRad As Double 'Aperture radius in pixels
        Dim BGRad As Double 'Outer radius of the background annulus in pixels
        Dim MaxVal As Double 'Maximum brightness in the aperture, background included
    End Structure

    ''' <summary>
    ''' Measures the star near X,Y with an aperture that follows its size. The caller's aperture
    ''' radius ApRad first finds the star's centroid; from there MatchLib.AperturePhotometryAuto
    ''' sets the aperture to 3 times the RMS radius, with the background annulus 2.5 to 5 pixels
    ''' outside it. Where that first pass finds no star (SNR below 2) the measurement stays at X,Y
    ''' with the caller's aperture. Example: a Gaussian star of sigma 2 gets an aperture radius of
    ''' about 6 and a background radius of about 11.
    ''' </summary>
    Public Shared Sub VariableApPhotometry(ByVal Im As ImageLib.ImageType, ByVal X As Double, ByVal Y As Double, ByVal ApRad As Double, ByRef PStats As PhotoStatsType)
        Dim Stats As MatchLib.StarStatsType
        Dim BGRad0, BGRad1 As Double

        MatchLib.AperturePhotometry(X, Y, ApRad, ApRad + 2.5, ApRad + 5, Im, Stats)
        If Stats.SNR >= 2 Then
            X = Stats.Xcen
            Y = Stats.Ycen
        End If
        MatchLib.AperturePhotometryAuto(X, Y, ApRad, BGRad0, BGRad1, Im, Stats)

        PStats.BGMean = Stats.BGAve
        PStats.BGSigma = Stats.BGSig
        PStats.Signal = Stats.Total
        PStats.MoffatDiam = Stats.FWHMmoff
        PStats.RMSDiam = Stats.RMS * 2
        PStats.AR = Stats.AR
        PStats.Theta = Stats.Theta
        PStats.ApRad = ApRad
        PStats.BGRad = BGRad1
        PStats.MaxVal = Stats.Max
    End Sub

End Class
