Public Class PhotometryLib

    Public Structure PhotoStatsType
        Dim BGMean As Double
        Dim BGSigma As Double
        Dim Signal As Double
        Dim MoffatDiam As Double
        Dim RMSDiam As Double
        Dim AR As Double
        Dim Theta As Double
        Dim ApRad As Double
        Dim BGRad As Double
        Dim MaxVal As Double
    End Structure

    Public Shared Sub VariableApPhotometry(ByVal Im As ImageLib.ImageType, ByVal X As Double, ByVal Y As Double, ByVal ApRad As Double, ByRef PStats As PhotoStatsType)
    End Sub

End Class
