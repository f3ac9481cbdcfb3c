Public Class fBackgroundNorm

    ''' <summary>
    ''' Subtracts a bipolynomial model of the background (mWorkInProgress.MakeBGModel) from the
    ''' current image and adds back the model's mean, so the background becomes flat at its mean
    ''' level. The image before the change is kept in fMain.UndoImage.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim BG As ImageType
        Dim N1, N2, I, J As Integer
        Dim Ave, Min, Max, RMS As Double
        Dim Im As ImageType = fMain.ImageData(fMain.ImageNum)

        Application.UseWaitCursor = True
        MakeBGModel(Im, BG, CInt(txtOrder.Text))
        N1 = Im.N1
        N2 = Im.N2
        ImageStats(BG.Data, Min, Max, Ave, RMS)
        ' The result goes into a new array, so the pixels UndoImage shares stay as they were.
        Dim Data(N1 - 1, N2 - 1) As Single
        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                Data(I, J) = Im.Data(I, J) - BG.Data(I, J) + Ave
            Next
        Next
        fMain.UndoImage = fMain.ImageData(fMain.ImageNum)
        fMain.HaveUndo = True
        fMain.ImageData(fMain.ImageNum).Data = Data
        Application.UseWaitCursor = False
        DrawImage()
    End Sub
End Class
