Imports System.Windows.Forms
Imports PlateSolve

Public Class AlignCombineTests
    ''' <summary>A reference, two shifted and rotated copies of it and a blurred one.</summary>
    Private Shared Function Render() As String()
        ' The reference uses MakeImage's defaults; the other three frames get small offsets added
        ' to RADeg and DecDeg, plus a third value that differs in sign between ac_1 and ac_2.
        Sky.MakeImage("ac_ref.fits")
        Sky.MakeImage("ac_1.fits", Sky.RADeg + 0.02, Sky.DecDeg - 0.01, 0.05)
        Sky.MakeImage("ac_2.fits", Sky.RADeg - 0.015, Sky.DecDeg + 0.02, -0.08)
        ' RMSDiam 5 widens this frame's stars. The relative-diameter filter set up in Dialog is
        ' expected to reject it, which is the "No" in the first test.
        Sky.MakeImage("ac_blur.fits", Sky.RADeg - 0.01, Sky.DecDeg, 0.03, RMSDiam:=5)
        ' Full paths come back in a fixed order, so callers take Im(0) as the reference and Im(3)
        ' as the blurred frame.
        Return {"ac_ref.fits", "ac_1.fits", "ac_2.fits", "ac_blur.fits"}.Select(Function(N) Path.Combine(Sky.CatDir, N)).ToArray()
    End Function

    ''' <summary>Process > Align and Combine Images with the reference and images chosen in its dialogs, only chkRelDiam on.</summary>
    Private Shared Function Dialog(Ref As String, ParamArray Images() As String) As fAlignAndCombine
        ' Prog.Start comes first so that fMain and its menu item exist before the click.
        Prog.Start()
        Prog.Forms.fMain.AlignAndCombineImagesToolStripMenuItem.PerformClick()
        Dim F = Prog.Forms.fAlignAndCombine
        ' Each name is enqueued just before the button whose click takes it: the reference first,
        ' then all images as one quoted list.
        UI.Files.Enqueue(Ref)
        F.cmdRefIm.PerformClick()
        UI.Files.Enqueue(Quoted(Images))
        F.cmdSelectImages.PerformClick()
        ' With every other filter off and chkRelDiam on, relative diameter alone decides which
        ' images pass.
        For Each C In {F.chkDiam, F.chkElongation, F.chkRelFlux, F.chkMatched}
            C.Checked = False
        Next
        F.chkRelDiam.Checked = True
        Return F
    End Function

    <Fact>
    Public Sub AutomaticRunStacksTheSharpImagesOntoTheReference()
        Dim Im = Render()
        UI.Run(Sub()
                   Dialog(Im(0), Im(1), Im(2), Im(3)).cmdAutomatic.PerformClick()
                   Dim T = Prog.Forms.fAlignCombineTable
                   ' Column 7 of the three image rows, in selection order: both sharp frames pass
                   ' and the blurred one does not.
                   Assert.Equal({"Yes", "Yes", "No"}, T.lvImages.Items.Cast(Of ListViewItem).Select(Function(R) R.SubItems(7).Text))
                   Dim C = Prog.Forms.fMain.ImageData(0)
                   ' The second-to-last header line of the combined result records how many images
                   ' went into it.
                   Assert.Contains("from 2 images", C.Header(C.NumHeader - 2))
                   ' The stars of the result sit where the reference has them.
                   Dim Ref As ImageLib.ImageType
                   ImageLib.OpenAnyImageType(Im(0), Ref)
                   Dim RP, CP As MatchLib.PlateListType
                   MatchLib.ExtractStars(Ref, RP)
                   MatchLib.ExtractStars(C, CP)
                   ' The transform's centre is set before AlignImages fits the combined image's
                   ' stars onto the reference's.
                   CP.Xform.Px = 512 : CP.Xform.Py = 512
                   Assert.True(MatchLib.AlignImages(RP.Plate, RP.NumPlate, CP.Plate, CP.NumPlate, CP.MatchMember, CP.NumMatched, CP.Xform, CP.FitError))
                   ' Each point of a 3 x 3 grid (corners, edge middles and centre) must map to
                   ' within half a pixel of itself, so the fitted transform is close to identity.
                   For Each XY In {0, 256, 511}.SelectMany(Function(X) {0, 256, 511}.Select(Function(Y) (X, Y)))
                       Dim U, V As Double
                       MatchLib.TransformCoords(CP.Xform, XY.X, XY.Y, U, V)
                       Assert.InRange(Math.Sqrt((U - XY.X) ^ 2 + (V - XY.Y) ^ 2), 0, 0.5)
                   Next
                   ' Closing the main window (and the dialogs it owns) leaves the next test a fresh one.
                   Prog.Forms.fMain.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub OneSelectedImageIsNotCombined()
        Dim Im = Render()
        UI.Run(Sub()
                   Prog.Open(Im(0))
                   ' The pixel array of the opened reference is kept here to show later that the
                   ' run left it in place.
                   Dim Before = Prog.Forms.fMain.ImageData(0).Data
                   ' Of ac_1 and the blurred frame, only ac_1 passes, which leaves one selected
                   ' image.
                   Dialog(Im(0), Im(1), Im(3)).cmdAutomatic.PerformClick()
                   Dim T = Prog.Forms.fAlignCombineTable
                   Assert.Equal(1, T.NumSelected)
                   Assert.False(T.cmdAlignCombine.Enabled)
                   Assert.Equal("Fewer than 2 images selected, nothing combined", T.lblStatus.Text)
                   ' Assert.Same compares references, so the main image must still hold the very
                   ' same array and not a combined copy.
                   Assert.Same(Before, Prog.Forms.fMain.ImageData(0).Data)
                   Prog.Forms.fMain.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub FiltersPassOnlyMatchedImagesWithinEveryCheckedLimit()
        UI.Run(Sub()
                   ' Only the two forms' controls and PassesFilters are used here; no image is
                   ' opened.
                   Dim F = Prog.Forms.fAlignAndCombine, T = Prog.Forms.fAlignCombineTable
                   Dim Ref, P As MatchLib.PlateListType
                   ' Diameter 5 px, 25 % larger than the reference, elongation 6.25 %, flux 12.5 % low, 10 matched.
                   Ref.WRMS = 2
                   ' With reference WRMS 2, a WRMS of 2.5 gives the diameter 5 and relative size
                   ' 1.25 named above. All these values are exact in binary, so the boundary cases
                   ' below are exact too.
                   P.WRMS = 2.5 : P.WElongation = 0.0625 : P.RelFlux = 0.875 : P.NumMatched = 10
                   Dim Boxes = {F.chkDiam, F.chkRelDiam, F.chkElongation, F.chkRelFlux, F.chkMatched}
                   Dim Limits = {F.txtDiam, F.txtRelDiam, F.txtElongation, F.txtRelFlux, F.txtMatched}
                   For Each C In Boxes
                       C.Checked = False
                   Next
                   ' With every box off, the image still fails while IsMatched is False.
                   Assert.False(T.PassesFilters(P, Ref))
                   P.IsMatched = True
                   Assert.True(T.PassesFilters(P, Ref))
                   ' Every limit, checked alone: passes at the first value, fails at the second.
                   Dim Cases(,) = {{"5.01", "5"}, {"25.01", "25"}, {"6.26", "6.25"}, {"12.5", "12.49"}, {"10", "11"}}
                   ' Each pair marks a limit's edge. Diameter, relative diameter and elongation
                   ' fail when they equal the limit (5, 25, 6.25). Flux 12.5 % low passes at a
                   ' limit of 12.5, and 10 matched passes at 10 but not at 11.
                   For k = 0 To 4
                       Boxes(k).Checked = True
                       Limits(k).Text = Cases(k, 0)
                       Assert.True(T.PassesFilters(P, Ref), Boxes(k).Name)
                       Limits(k).Text = Cases(k, 1)
                       Assert.False(T.PassesFilters(P, Ref), Boxes(k).Name)
                       Boxes(k).Checked = False
                   Next
                   ' The flux limit holds on both sides of the reference.
                   F.chkRelFlux.Checked = True
                   ' The flux is now 12.5 % above the reference, checked against the flux text of
                   ' 12.49 left by the last pass of the loop.
                   P.RelFlux = 1.125
                   Assert.False(T.PassesFilters(P, Ref))
                   F.chkRelFlux.Checked = False

                   ' Relative flux pairs each matched image star with its own reference star; entries start at 1.
                   Ref.Plate = {New MatchLib.StarStatsType With {.Total = 100}, New MatchLib.StarStatsType With {.Total = 200}}
                   P.Plate = {New MatchLib.StarStatsType With {.Total = 90}, New MatchLib.StarStatsType With {.Total = 50}}
                   ' Entry 1 pairs reference star 0 (Total 100) with image star 1 (Total 50),
                   ' giving 50 / 100 = 0.5; image star 0 and reference star 1 take no part.
                   P.MatchMember = {Nothing, New MatchLib.MatchMemberType With {.StarList1Index = 0, .StarList2Index = 1}}
                   P.NumMatched = 1
                   Assert.Equal(0.5, T.RelativeFlux(P, Ref))
               End Sub)
    End Sub
End Class
