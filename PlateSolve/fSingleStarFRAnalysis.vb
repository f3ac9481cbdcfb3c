''' <summary>
''' The focus run analysis of fFocusRun, with the size of one star in place of the whole field's.
''' The 3 x 3 focal surface stays that of the whole field.
''' </summary>
Public Class fSingleStarFRAnalysis

    Public StarX, StarY As Double             ' Position of the star followed [first image]

    Public Shadows Sub AnalyzeFocusRun()

        Dim Num As Integer
        Dim R As Double = 10                  ' Half width of the box the star is looked for in

        ' Read and measure the images and fit the whole field
        MyBase.AnalyzeFocusRun()
        If Not HaveGraph Then Exit Sub

        ' Follow the brightest star of the first image that is found, alone in its box, in every
        ' image. Its size comes from WRMSByRegion, so it must pass the same tests (not saturated,
        ' round) as the field's stars.
        For k = 0 To fMain.Extracted(0).NumPlate - 1
            StarX = fMain.Extracted(0).Plate(k).Xcen : StarY = fMain.Extracted(0).Plate(k).Ycen
            For i = 0 To fMain.NumImages - 1
                DiamFull(i) = 2 * WRMSByRegion(i, StarX - R, StarY - R, StarX + R, StarY + R, Num)
                If Num <> 1 Then Exit For
            Next i
            If Num = 1 Then
                For i = 0 To fMain.NumImages - 1
                    lblTable(3, i).Text = Math.Round(DiamFull(i), 2)
                Next i
                Text = "Single Star " & Text
                lblStatus.Text = "Star at " & Math.Round(StarX, 1) & ", " & Math.Round(StarY, 1)
                ' Fit and display the star's sizes
                FitAndDisplay()
                Exit Sub
            End If
        Next k

        MsgBox("No star is found alone in every image.")
        Close()

    End Sub

End Class
