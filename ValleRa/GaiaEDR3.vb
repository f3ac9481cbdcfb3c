''' <summary>
''' Loads star records from a CSV file, moves each star's position from the reference epoch by its
''' proper motion, and finds the record nearest a given sky position. ReadGaiaEDR3CSV fills a
''' GaiaEDR3Type array and its count. FindGaiaEDR3 scans that array and calls GetGaiaEDR3RARadDecRad
''' on each entry, so positions are compared at the requested epoch. Positions are stored in degrees
''' and returned in radians, and proper motions are in milliarcseconds per year.
''' </summary>
Public Class GaiaEDR3

    Structure GaiaEDR3Type

        Dim RA As Double
        Dim Dec As Double
        Dim PMRA As Single
        Dim PMDec As Single
        Dim Parallax As Single
        Dim Gmag As Single
        Dim BPmag As Single
        Dim RPmag As Single
        Dim RV As Single
        Dim RA_Err As Single
        Dim Dec_Err As Single
        Dim PMRA_Err As Single
        Dim PMDec_Err As Single
        Dim Parallax_Err As Single
        Dim RV_Err As Single
        Dim RefEpoch As Single

    End Structure

    ''' <summary>
    ''' Reference epoch in years; the proper-motion shift is scaled by the years between it and the
    ''' requested Epoch.
    ''' </summary>
    Public Shared EDR3Epoch = 2016.0

    Public Shared Sub GetGaiaEDR3RARadDecRad(ByVal GaiaEDR3 As GaiaEDR3Type, ByRef RARad As Double,
    ByRef DecRad As Double, Optional Epoch As Double = 0)

        Dim PMraDps As Double
        Dim PMdecDps As Double
        Dim CosDec As Double
        Dim RA As Double
        Dim Dec As Double

        RA = GaiaEDR3.RA
        Dec = GaiaEDR3.Dec
        ' An Epoch of zero or less skips propagation. Otherwise PMRA is divided by cos(Dec) to
        ' give an RA rate: PMRA 100 mas/yr at Dec 60° gives 100/3600000/0.5 ≈ 5.56e-5 deg/yr, so
        ' Epoch 2026 moves RA by about 5.56e-4 deg.
        If Epoch > 0 Then
            CosDec = Math.Cos(MathLib.DegToRad(Dec))
            PMraDps = GaiaEDR3.PMRA / 3600 / 1000 / CosDec
            PMdecDps = GaiaEDR3.PMDec / 3600 / 1000
            RA += (Epoch - EDR3Epoch) * PMraDps
            Dec += (Epoch - EDR3Epoch) * PMdecDps
        End If
        RARad = MathLib.DegToRad(RA)
        DecRad = MathLib.DegToRad(Dec)

    End Sub
    Public Shared Function FindGaiaEDR3(ByVal Cat() As GaiaEDR3Type, ByVal NumCat As Integer,
    ByVal RARad As Double, ByVal DecRad As Double, ByVal Tolerance As Double, ByVal Epoch As Double,
    Optional ByRef DistAS As Double = 1.0E+20) As Integer

        Dim SameStar As Integer
        Dim Dist As Double
        Dim DistBest As Double
        Dim GaiaEDR3RARad As Double
        Dim GaiaEDR3DecRad As Double

        DistBest = 1.0E+20
        For I = 0 To NumCat - 1
            GetGaiaEDR3RARadDecRad(Cat(I), GaiaEDR3RARad, GaiaEDR3DecRad, Epoch)
            Dist = MathLib.DistanceRADec(RARad, DecRad, GaiaEDR3RARad, GaiaEDR3DecRad)
            ' The strict comparison keeps the lowest index when distances tie.
            If Dist < DistBest Then
                SameStar = I
                DistBest = Dist
            End If
        Next
        ' Tolerance is in arcseconds because the best distance is converted from radians to
        ' arcseconds here. DistAS is returned even when the match is rejected, and with NumCat 0
        ' it stays huge, so the result is -1.
        DistAS = MathLib.RadToDeg(DistBest) * 3600
        If DistAS > Tolerance Then SameStar = -1
        Return SameStar

    End Function
    Public Shared Function ReadGaiaEDR3CSV(ByVal FileName As String,
    ByRef Star() As GaiaEDR3Type, ByRef NumStars As Integer) As Boolean

        Dim NLines As Integer
        Dim NParms As Integer
        Dim ST(10000, 100) As String

        ' ReDim clears the array, so a field whose column is not numeric stays zero; there is room
        ' for 10001 stars.
        ReDim Star(10000)
        NumStars = 0
        If Not StringLib.ReadCSV(FileName, ST, NLines, NParms) Then Return False
        ' Row 0 is skipped. Every later row adds one star even if none of its columns are numeric,
        ' so NumStars ends at NLines - 1.
        For I = 1 To NLines - 1
            ' Fields are taken by fixed column position, so the file must keep that column order;
            ' the strings are converted implicitly to each field's type.
            If IsNumeric(ST(I, 5)) Then Star(NumStars).RA = ST(I, 5)
            If IsNumeric(ST(I, 7)) Then Star(NumStars).Dec = ST(I, 7)
            If IsNumeric(ST(I, 13)) Then Star(NumStars).PMRA = ST(I, 13)
            If IsNumeric(ST(I, 15)) Then Star(NumStars).PMDec = ST(I, 15)
            If IsNumeric(ST(I, 9)) Then Star(NumStars).Parallax = ST(I, 9)
            If IsNumeric(ST(I, 69)) Then Star(NumStars).Gmag = ST(I, 69)
            If IsNumeric(ST(I, 74)) Then Star(NumStars).BPmag = ST(I, 74)
            If IsNumeric(ST(I, 79)) Then Star(NumStars).RPmag = ST(I, 79)
            If IsNumeric(ST(I, 89)) Then Star(NumStars).RV = ST(I, 89)

            If IsNumeric(ST(I, 6)) Then Star(NumStars).RA_Err = ST(I, 6)
            If IsNumeric(ST(I, 8)) Then Star(NumStars).Dec_Err = ST(I, 8)
            If IsNumeric(ST(I, 14)) Then Star(NumStars).PMRA_Err = ST(I, 14)
            If IsNumeric(ST(I, 16)) Then Star(NumStars).PMDec_Err = ST(I, 16)
            If IsNumeric(ST(I, 10)) Then Star(NumStars).Parallax_Err = ST(I, 10)
            If IsNumeric(ST(I, 90)) Then Star(NumStars).RV_Err = ST(I, 90)
            If IsNumeric(ST(I, 4)) Then Star(NumStars).RefEpoch = ST(I, 4)

            NumStars += 1

        Next
        Return True

    End Function

End Class
