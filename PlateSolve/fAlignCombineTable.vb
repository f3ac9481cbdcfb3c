Public Class fAlignCombineTable

    Public NumSelected As Integer
    Public KillProcess As Boolean
    ''' <summary>
    ''' Stars of the reference, and of each image of fAlignAndCombine with its transform from the
    ''' reference frame into the image (AlignImages with the reference as list 1).
    ''' </summary>
    Private RefPL As PlateListType
    Private PL() As PlateListType
    Private Selected() As Boolean
    Private RefN1, RefN2 As Integer

    ''' <summary>
    ''' One empty row per image of fAlignAndCombine. Both of its buttons call this first, so a new run
    ''' starts here.
    ''' </summary>
    Public Sub BuildTable()
        KillProcess = False
        NumSelected = 0
        cmdAlignCombine.Enabled = False
        lvImages.Items.Clear()
        lblRef.Text = "Reference: " & TrimDelimited(fAlignAndCombine.RefFileName, "\", 80)
        ReDim PL(fAlignAndCombine.NumFiles - 1), Selected(fAlignAndCombine.NumFiles - 1)
        For i As Integer = 0 To fAlignAndCombine.NumFiles - 1
            lvImages.Items.Add(IO.Path.GetFileName(fAlignAndCombine.ImageFileName(i))).SubItems.AddRange({"", "", "", "", "", "", ""})
        Next
    End Sub

    ''' <summary>
    ''' Extracts the stars of the reference and of every image, matches each image to the reference,
    ''' fills its row and selects it when it passes the filters of fAlignAndCombine.
    ''' </summary>
    Public Sub AnalyzeImages()
        Dim Im As ImageType
        Put("Extracting stars of the reference")
        If Not OpenAnyImageType(fAlignAndCombine.RefFileName, Im) Then Exit Sub
        RefN1 = Im.N1
        RefN2 = Im.N2
        ExtractStars(Im, RefPL)
        lblRef.Text &= "    Stars: " & RefPL.NumPlate & "    Diam: " & Math.Round(2 * RefPL.WRMS, 2) & " px"
        For i As Integer = 0 To fAlignAndCombine.NumFiles - 1
            Put("Analyzing image " & i + 1 & " of " & fAlignAndCombine.NumFiles)
            ' Checked after Put, whose DoEvents is where a close of either form comes in.
            If KillProcess Then Exit Sub
            If OpenAnyImageType(fAlignAndCombine.ImageFileName(i), Im) Then
                ExtractStars(Im, PL(i))
                ' The transform works in reference pixels, centred on the reference frame.
                PL(i).Xform.Px = RefN1
                PL(i).Xform.Py = RefN2
                PL(i).IsMatched = AlignImages(RefPL.Plate, RefPL.NumPlate, PL(i).Plate, PL(i).NumPlate, PL(i).MatchMember, PL(i).NumMatched, PL(i).Xform, PL(i).FitError)
                PL(i).RelFlux = RelativeFlux(PL(i), RefPL)
            End If
            Selected(i) = PassesFilters(PL(i), RefPL)
            If Selected(i) Then NumSelected += 1
            With lvImages.Items(i)
                .SubItems(1).Text = PL(i).NumPlate
                .SubItems(2).Text = PL(i).NumMatched
                .SubItems(3).Text = Math.Round(2 * PL(i).WRMS, 2)
                If RefPL.WRMS > 0 Then .SubItems(4).Text = Math.Round(100 * (PL(i).WRMS / RefPL.WRMS - 1), 1)
                .SubItems(5).Text = Math.Round(100 * PL(i).WElongation, 1)
                .SubItems(6).Text = Math.Round(100 * PL(i).RelFlux, 1)
                .SubItems(7).Text = If(Selected(i), "Yes", "No")
            End With
        Next
        Put(NumSelected & " of " & fAlignAndCombine.NumFiles & " images selected")
    End Sub

    ''' <summary>
    ''' Total flux of the matched stars in the image over that of the same stars in the reference;
    ''' 0 when nothing matched.
    ''' </summary>
    Friend Function RelativeFlux(ByVal P As PlateListType, ByVal Ref As PlateListType) As Double
        Dim Sum, RefSum As Double
        For k As Integer = 1 To P.NumMatched
            Sum += P.Plate(P.MatchMember(k).StarList2Index).Total
            RefSum += Ref.Plate(P.MatchMember(k).StarList1Index).Total
        Next
        If RefSum > 0 Then Return Sum / RefSum
        Return 0
    End Function

    ''' <summary>
    ''' An image is used only when it matched the reference, and then only when it meets every filter
    ''' checked in fAlignAndCombine: diameter (2 x WRMS) below txtDiam pixels, diameter less than
    ''' txtRelDiam percent larger than the reference's, elongation below txtElongation percent,
    ''' matched-star flux within txtRelFlux percent of the reference, at least txtMatched matched stars.
    ''' </summary>
    Friend Function PassesFilters(ByVal P As PlateListType, ByVal Ref As PlateListType) As Boolean
        If Not P.IsMatched Then Return False
        With fAlignAndCombine
            If .chkDiam.Checked AndAlso Not 2 * P.WRMS < CDbl(.txtDiam.Text) Then Return False
            If .chkRelDiam.Checked AndAlso Not 100 * (P.WRMS / Ref.WRMS - 1) < CDbl(.txtRelDiam.Text) Then Return False
            If .chkElongation.Checked AndAlso Not 100 * P.WElongation < CDbl(.txtElongation.Text) Then Return False
            If .chkRelFlux.Checked AndAlso Not Math.Abs(100 * (P.RelFlux - 1)) <= CDbl(.txtRelFlux.Text) Then Return False
            If .chkMatched.Checked AndAlso Not P.NumMatched >= CDbl(.txtMatched.Text) Then Return False
        End With
        Return True
    End Function

    ''' <summary>
    ''' Registers the selected images onto the reference and has fCombine combine them into image
    ''' slot 0 of fMain, sigma-clipped at fAlignAndCombine.SigmaClip (fCombine's default for the count
    ''' when that is 0). Mode 0 is the fully automatic run, which reports in the status line instead
    ''' of a message box.
    ''' </summary>
    Public Sub AlignAndCombine(ByVal Mode As Integer)
        Dim Im As ImageType
        Dim Registered As New ImageArrayType
        Dim N As Integer = 0
        If KillProcess Then Exit Sub
        If NumSelected < 2 Then
            If Mode = 0 Then Put("Fewer than 2 images selected, nothing combined") Else MsgBox("At least 2 images must be selected")
            Exit Sub
        End If
        For i As Integer = 0 To fAlignAndCombine.NumFiles - 1
            If Not Selected(i) Then Continue For
            ' fCombine holds at most Im.Length - 1 images; further ones are left out.
            If N = fCombine.Im.Length - 1 Then Exit For
            Put("Aligning image " & N + 1 & " of " & NumSelected)
            If KillProcess Then Exit Sub
            If Not OpenAnyImageType(fAlignAndCombine.ImageFileName(i), Im) Then Exit Sub
            ' Pixels that fall outside the image are left at -1e30, which fCombine skips.
            Registered.Data = New Single(RefN1 - 1, RefN2 - 1) {}
            TransformImage(Im, Registered, RefN1, 0, RefN2, PL(i).Xform)
            Im.Data = Registered.Data
            Im.DataMP = Nothing
            Im.N1 = RefN1
            Im.N2 = RefN2
            Im.N3 = 1
            Im.NAxis = 2
            fCombine.Im(N) = Im
            N += 1
        Next
        Put("Combining " & N & " images")
        fCombine.CombineImages(N, fAlignAndCombine.SigmaClip)
        Put("Combined " & N & " images")
    End Sub

    Private Sub cmdAlignCombine_Click(sender As System.Object, e As System.EventArgs) Handles cmdAlignCombine.Click
        AlignAndCombine(1)
    End Sub

    Private Sub fAlignCombineTable_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        KillProcess = True
    End Sub

    Private Sub fAlignCombineTable_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.Owner = fMain
        Me.TopLevel = True
    End Sub

    Private Sub Put(ByVal S As String)
        lblStatus.Text = S
        Application.DoEvents()
    End Sub

End Class
