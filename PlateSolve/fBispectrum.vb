Imports System.IO
Imports ValleRa
Imports ValleRa.GenLib
Public Class fBispectrum
    Dim NumFiles As Integer                 'Total number of files to be processed
    Dim ImageFileName(5000) As String       'image file name(s) to be converted
    Dim TargetFolder As String
    Dim Suffix As String
    Dim IsLoaded As Boolean
    Dim KillProcess As Boolean
    ' Event procedures
    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        Dim FileName As String
        Dim Proceed As Boolean
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "Select the FITS cubes to be processed"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            NumFiles = 0
            For Each FileName In OpenFileDialog1.FileNames
                ' Only the first 5000 names are stored, but every selected name is still counted
                ' so the check below can tell that more were chosen.
                If NumFiles < 5000 Then ImageFileName(NumFiles) = FileName
                NumFiles += 1
            Next FileName
            ' The count is capped after the loop, e.g. 6000 selected stores indices 0 to 4999 and
            ' sets NumFiles to 5000.
            If NumFiles > 5000 Then
                MsgBox("More than 5000 files were selected. The first 5000 will be processed.")
                NumFiles = 5000
            End If
            lblNum.Text = NumFiles
            ' Process is enabled only when files are chosen and, if a new folder is requested, a
            ' folder has been picked. The same test is repeated in the folder handlers so the
            ' button follows whichever input changed last.
            If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
                Proceed = True
            End If
            If NumFiles > 0 And Proceed = True Then
                cmdContinue.Enabled = True
            Else
                cmdContinue.Enabled = False
            End If
        End If
    End Sub
    Private Sub chkNewFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewFolder.CheckedChanged
        Dim Proceed As Boolean
        If chkNewFolder.Checked = True Then
            lblFolder.Enabled = True
            lblBrowse.Enabled = True
        Else
            lblFolder.Enabled = False
            lblBrowse.Enabled = False
        End If
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            Proceed = True
        End If
        If NumFiles > 0 And Proceed = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub lblBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBrowse.Click
        Dim Proceed As Boolean
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save Master Darks"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The save dialog is used only to pick a location; the typed file name is dropped and
            ' only its directory kept.
            TargetFolder = GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = StringLib.TrimDelimited(TargetFolder, "\", 80)
            fMain.Put("Master Dark Folder = " + TargetFolder)
        End If
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            Proceed = True
        End If
        If NumFiles > 0 And Proceed = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Dim Filnam, FilnamOut, FilnamExt As String
        Dim OK As Boolean
        Dim Image As ImageLib.ImageType
        Dim ImageSum As ImageLib.ImageType
        Dim k, NumberToProcess, i As Integer
        ' This is parsed only when a frame count is chosen, so the box must hold a whole number in
        ' that mode.
        If rbAll.Checked = False Then NumberToProcess = CInt(txtNumProc.Text)
        ListBox1.Items.Clear()
        cmdStop.Select()
        KillProcess = False
        Suffix = txtSuffix.Text
        ' An empty suffix falls back to the default so that, when saving beside the source, the
        ' output name never equals the input name.
        If Suffix = "" Then Suffix = "_BiSp"

        For k = 0 To NumFiles - 1
            If KillProcess = True Then Exit For
            Filnam = ImageFileName(k)
            FilnamExt = GetExtension(Filnam)
            FilnamOut = GetFileNameNoExtension(Filnam) + Suffix + FilnamExt
            If chkNewFolder.Checked = True Then
                FilnamOut = TargetFolder + "\" + FilnamOut
            Else
                FilnamOut = GetDirectory(Filnam) + "\" + FilnamOut
            End If
            lblStatus.Text = "Cube " + CStr(k + 1) + " of " + CStr(NumFiles)
            lblStatus.ForeColor = Color.DarkRed
            lblFileName.Text = "Working on:  " + StringLib.TrimDelimited(Filnam, "\", 90)
            lblFileName.ForeColor = Color.DarkBlue

            If rbAll.Checked = False Then OK = ImageLib.ReadFITS(Filnam, Image, Nothing, True, NumberToProcess)
            If rbAll.Checked = True Then OK = ImageLib.ReadFITS(Filnam, Image, Nothing, True, 0)
            fMain.Put("Numheader = " + CStr(Image.NumHeader))
            lblStatus2.Text = ""
            ' The cancel flag is tested again after reading, because LoadInProgress pumps messages
            ' during the read and Cancel may have been clicked then.
            If KillProcess = True Then Exit For
            Application.DoEvents()
            i = Image.N3
            If OK = False Then
                ListBox1.Items.Add("---- Error: Could not open:")
                ListBox1.Items.Add(StringLib.TrimDelimited(Filnam, "\", 100))
            End If
            If OK = True Then
                ' A cube needs frames of at least 10 by 10 pixels and at least 4 planes; anything
                ' smaller is logged and skipped.
                If Image.N1 < 10 Or Image.N2 < 10 Or i < 4 Then
                    OK = False
                    ListBox1.Items.Add("---- Error: File is not a valid FITS cube:")
                    ListBox1.Items.Add(StringLib.TrimDelimited(Filnam, "\", 100))
                End If
                If OK = True Then
                    ListBox1.Items.Add("Opened: " + StringLib.TrimDelimited(Filnam, "\", 90))
                    Application.DoEvents()
                    Call ProcessCube(Image, ImageSum)
                    ' After a cancel during processing the result is not written and "Saved" is
                    ' not logged.
                    If KillProcess = False Then ImageLib.WriteFITS(ImageSum, FilnamOut, False)
                    If KillProcess = True Then Exit For
                    ListBox1.Items.Add("Saved: " + StringLib.TrimDelimited(FilnamOut, "\", 90))
                    Application.DoEvents()
                End If
            End If
        Next k
        lblStatus.Text = "Ready... "
        lblStatus.ForeColor = Color.DarkGreen
        lblStatus2.Text = ""
    End Sub
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        cmdStop.Select()
        ' Each plane read raises this event, which updates the status and pumps messages so the
        ' form stays responsive.
        AddHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
        lblStatus.Text = "Ready..."
        Application.DoEvents()

    End Sub
    Private Sub LoadInProgress(ByVal Plane As Integer)
        lblStatus2.Text = "Reading image number " + CStr(Plane)
        lblStatus2.ForeColor = Color.Black
        Application.DoEvents()
    End Sub
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' This only sets a flag; the loop in cmdContinue_Click checks it between steps.
        KillProcess = True
        Application.DoEvents()
    End Sub
    Private Sub fReduceMultiple_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim i As Integer = Me.Height - 278
        ' The list grows with the form but never drops below 50 pixels.
        If i < 50 Then i = 50
        ListBox1.Height = i
    End Sub
    Private Sub fMasterDark_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        IsLoaded = True
    End Sub
    Private Sub fBispectrum_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
    End Sub
    ''' <summary>
    ''' Bispectrum (speckle masking) reconstruction of a cube. Each plane is transformed on an
    ''' NP x NP grid (NP = 2^M) with the zero frequency at H = NP/2, and a frequency (j, i) sits at
    ''' index (H - j, H - i) as in SpeckleLib. The power spectrum is averaged, and the bispectrum
    ''' F(u)F(v)F*(u+v) is summed for u = (j, i) with |j|, i &lt;= Kmax (txtN) and v = (l, k) with
    ''' |l|, |k| &lt;= dKmax (txtM), in the SpeckleLib layout (j+Kmax, i+Kmax, l+dKmax, k+dKmax).
    ''' The phases are then found from zero phase (InitPhasor) by sweeps outward from the centre,
    ''' each phasor taking the bispectrum-weighted sum over its pairs u + v, until no phasor moves
    ''' by more than 1e-6 or txtMaxIter sweeps. Zero frequency and the two unit frequencies keep
    ''' phase 0, which places the object near the centre of ImProc. ImProc is the NP x NP image
    ''' (magnitude) of the averaged modulus with these phases, within |j|, |i| &lt;= Kmax. There is
    ''' no reference star here, so the modulus and phases are not compensated.
    ''' </summary>
    Private Sub ProcessCube(ByRef Im As ImageLib.ImageType, ByRef ImProc As ImageLib.ImageType)
        Dim Kmax, dKmax, MaxIter, M, NP, H, N3 As Integer
        Dim I, J, K, L, P, Q, Iter As Integer
        Dim F(,), Phasor(,), BS(,,,), U, V, B, S As MathLib.Vect2
        Dim PS(,), Data(,) As Double
        Dim Known(,) As Boolean
        Dim A, C, Change As Double

        Kmax = CInt(txtN.Text)
        dKmax = CInt(txtM.Text)
        MaxIter = CInt(txtMaxIter.Text)
        N3 = Im.N3
        M = ComplexLib.GetM(Math.Max(Im.N1, Im.N2))
        NP = 2 ^ M
        H = NP / 2
        ' u and u + v must stay on the grid.
        Kmax = Math.Min(Kmax, H - dKmax - 1)
        ReDim PS(NP, NP), BS(2 * Kmax + 1, 2 * Kmax + 1, 2 * dKmax + 1, 2 * dKmax + 1)

        For P = 0 To N3 - 1
            If KillProcess Then Exit Sub
            lblStatus2.Text = "Processing image number " & CStr(P + 1) & " of " & CStr(N3)
            Application.DoEvents()
            ReDim F(NP, NP)
            For I = 0 To Im.N1 - 1
                For J = 0 To Im.N2 - 1
                    F(I, J).X = Im.DataMP(I, J, P)
                Next
            Next
            ComplexLib.CFFT2D(True, M, F)
            ComplexLib.ReOrder(M, F)
            For I = 0 To NP - 1
                For J = 0 To NP - 1
                    PS(I, J) += (F(I, J).X ^ 2 + F(I, J).Y ^ 2) / N3
                Next
            Next
            For J = -Kmax To Kmax
                For I = 0 To Kmax
                    U = F(H - J, H - I)
                    For L = -dKmax To dKmax
                        For K = -dKmax To dKmax
                            V = F(H - L, H - K)
                            B = F(H - (J + L), H - (I + K))
                            ' U * V * conjugate(B)
                            A = U.X * V.X - U.Y * V.Y
                            C = U.X * V.Y + U.Y * V.X
                            BS(J + Kmax, I + Kmax, L + dKmax, K + dKmax).X += A * B.X + C * B.Y
                            BS(J + Kmax, I + Kmax, L + dKmax, K + dKmax).Y += C * B.X - A * B.Y
                        Next
                    Next
                Next
            Next
        Next

        ' Known marks the phasors already found; the first sweep uses only those, so that it is the
        ' recursive solution from the centre out, and later sweeps refine it.
        SpeckleLib.InitPhasor(NP, Phasor)
        ReDim Known(NP, NP)
        Known(H, H) = True
        Known(H - 1, H) = True : Known(H + 1, H) = True : Known(H, H - 1) = True : Known(H, H + 1) = True
        For Iter = 1 To MaxIter
            If KillProcess Then Exit Sub
            lblStatus2.Text = "Phase iteration " & CStr(Iter)
            Application.DoEvents()
            Change = 0
            ' Ring R holds the frequencies (J, I) with Max(|J|, I) = R, taken in the half plane I > 0
            ' or I = 0, J > 0; the other half is the conjugate.
            For R As Integer = 1 To Kmax
                For I = 0 To R
                    For J = -R To R
                        If Math.Max(Math.Abs(J), I) <> R Or (I = 0 And J <= 0) Then Continue For
                        If (J = 1 And I = 0) Or (J = 0 And I = 1) Then Continue For
                        S.X = 0 : S.Y = 0
                        For L = -dKmax To dKmax
                            For K = -dKmax To dKmax
                                P = J - L
                                Q = I - K
                                If (L = 0 And K = 0) Or (P = 0 And Q = 0) Then Continue For
                                If Math.Abs(P) > Kmax Or Math.Abs(Q) > Kmax Then Continue For
                                If Not (Known(H - P, H - Q) And Known(H - L, H - K)) Then Continue For
                                ' B(u, v) with u = (P, Q); for Q < 0 it is the conjugate of B(-u, -v).
                                If Q >= 0 Then
                                    B = BS(P + Kmax, Q + Kmax, L + dKmax, K + dKmax)
                                Else
                                    B = BS(-P + Kmax, -Q + Kmax, -L + dKmax, -K + dKmax)
                                    B.Y = -B.Y
                                End If
                                U = Phasor(H - P, H - Q)
                                V = Phasor(H - L, H - K)
                                ' U * V * conjugate(B)
                                A = U.X * V.X - U.Y * V.Y
                                C = U.X * V.Y + U.Y * V.X
                                S.X += A * B.X + C * B.Y
                                S.Y += C * B.X - A * B.Y
                            Next
                        Next
                        A = Math.Sqrt(S.X ^ 2 + S.Y ^ 2)
                        If A > 0 Then
                            S.X /= A : S.Y /= A
                            Change = Math.Max(Change, Math.Abs(S.X - Phasor(H - J, H - I).X) + Math.Abs(S.Y - Phasor(H - J, H - I).Y))
                            Phasor(H - J, H - I) = S
                            Phasor(H + J, H + I).X = S.X
                            Phasor(H + J, H + I).Y = -S.Y
                            Known(H - J, H - I) = True
                            Known(H + J, H + I) = True
                        End If
                    Next
                Next
            Next
            If Change < 0.000001 Then Exit For
        Next

        ReDim F(NP, NP)
        For J = -Kmax To Kmax
            For I = -Kmax To Kmax
                A = Math.Sqrt(PS(H - J, H - I))
                F(H - J, H - I).X = A * Phasor(H - J, H - I).X
                F(H - J, H - I).Y = A * Phasor(H - J, H - I).Y
            Next
        Next
        ComplexLib.ReOrder(M, F)
        ComplexLib.CFFT2D(False, M, F)
        ComplexLib.ReOrder(M, F)
        ComplexLib.Magnitude(M, F, Data)

        ReDim ImProc.Data(NP - 1, NP - 1)
        For I = 0 To NP - 1
            For J = 0 To NP - 1
                ImProc.Data(I, J) = Data(I, J)
            Next
        Next
        lblStatus2.Text = "Ready..."
        ImProc.N1 = NP
        ImProc.N2 = NP
        ImageLib.MinMax(ImProc)
        ImProc.N3 = 1
        ImProc.Simple = True
        ImProc.BitsPerPix = -32
        ImProc.NAxis = 2
        ImProc.BZero = 0.0
        ImProc.BScale = 1.0
    End Sub

End Class
