' Walks every folder below a chosen folder, collects its FITS files, and stacks those that agree
' with the first readable one in width, height and plane count into 3-D cubes. The cubes are
' written into the folder's parent. Single-plane frames form one cube, which can also be split
' into red, blue and green cubes by interpolating an RGGB mosaic. Three-plane frames go straight
' into red, green, blue and summed cubes. The click handler does all reading, checking and
' writing, and the three Extract routines each build a same-size colour cube from the finished
' single-plane cube.
Imports System.IO
Imports ValleRa
Imports ValleRa.ImageLib
Imports System.Math

Public Class fMakeFITSCube
    ''' <summary>
    ''' NumCubes is a local here, so the "Created n cubes" total starts at zero on each click and
    ''' accumulates over every folder processed in that run.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim Im, ImRed, ImGreen, ImBlue, ImCube, ImCubeRed, ImCubeGreen, ImCubeBlue, ImCubeTotal As ImageType
        Dim ImNum, ImNum2, n, Px, Py, NumPlanes As Integer
        Dim SubFolder, TargetFolder, CubeFileName, CubeFileNameRed, CubeFileNameGreen As String
        Dim CubeFileNameBlue, CubeFileNameTotal, FileExt, BaseFolder, FileName0, Imf As String
        Dim Success As Boolean
        Dim NumCubes As Integer
        ' FN holds one folder's accepted file paths at indexes 0 to ImNum-1 and is reused for each
        ' folder; its bounds give room for 10001 entries.
        Dim FN(10000) As String

        ' The dialog opens at the application's startup folder; any result other than OK ends the
        ' handler with nothing processed.
        FolderBrowserDialog1.SelectedPath = Application.StartupPath
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        SubFolder = FolderBrowserDialog1.SelectedPath
        fTest.Put("MakeFITSCube:") : Put("SubFolder = " & SubFolder)

        ' AllDirectories yields every nested folder at any depth but not SubFolder itself, so FITS
        ' files lying directly in the chosen folder are never stacked.
        For Each TargetFolder In Directory.GetDirectories(SubFolder, "*.*", SearchOption.AllDirectories)
            fTest.Put("TargetFolder = " & TargetFolder)
            lblFolder.Text = StringLib.TrimDelimited(TargetFolder, "\", 70)
            ' Output names are built from the parent folder plus the target folder's own name, so
            ' the cubes land beside the folder they came from, not inside it.
            BaseFolder = Path.GetDirectoryName(TargetFolder)

            '   Define output file names
            '   -----------------------
            ImNum = InStrRev(TargetFolder, "\")
            ' ImNum briefly holds the 1-based position of the last backslash; for "C:\Data\M42"
            ' (length 11, last backslash at 8) Right takes 3 characters, giving "M42" and so
            ' "C:\Data\M42_CUBE.FITS".
            FileName0 = Strings.Right(TargetFolder, TargetFolder.Length - ImNum)
            CubeFileName = BaseFolder & "\" & FileName0 & "_CUBE.FITS"
            CubeFileNameRed = BaseFolder & "\" & FileName0 & "_CUBE_RED.FITS"
            CubeFileNameGreen = BaseFolder & "\" & FileName0 & "_CUBE_GREEN.FITS"
            CubeFileNameBlue = BaseFolder & "\" & FileName0 & "_CUBE_BLUE.FITS"
            CubeFileNameTotal = BaseFolder & "\" & FileName0 & "_CUBE_TOTAL.FITS"

            ' ImNum is reset and now counts the FITS paths stored in FN for this folder.
            ImNum = 0
            For Each FitsFile In Directory.GetFiles(TargetFolder)
                fTest.Put("File = " & FitsFile)
                FileExt = Path.GetExtension(FitsFile)
                fTest.Put("Ext = " & FileExt)
                ' The extension test is case-insensitive, so ".fit", ".Fts" and ".FITS" are all
                ' taken, and any other file is ignored.
                If UCase(FileExt) = ".FITS" Or UCase(FileExt) = ".FIT" Or UCase(FileExt) = ".FTS" Then
                    FN(ImNum) = FitsFile
                    ImNum = ImNum + 1
                End If
            Next

            ' A folder needs at least two FITS files to be considered; folders with none or one
            ' are passed over without a log line.
            If ImNum > 1 Then
                Put("TargetFolder: " & TargetFolder)
                Put("CubeFileName: " & CubeFileName)
                Put("NumFits = " & CStr(ImNum))

                ' Read first file to get dimensions
                ' ----------------------------------
                For n = 0 To ImNum - 1
                    ' This loop searches for the first usable file and records its size and plane
                    ' count; n keeps that file's index when GoTo leaves the loop, and the stacking
                    ' loop below resumes from it.
                    lblFileName.Text = "Reading file " & CStr(n) & ": " & StringLib.TrimDelimited(FN(n), "\", 60)
                    Application.DoEvents()
                    Put("Reading file " & CStr(n) & ": " & FN(n))
                    Imf = FN(n)        ' Need a copy as the 'ByRef' doesn't work with the global
                    Success = ReadFITS(Imf, Im, Nothing, True, 0)
                    lblFileName.Text = ""
                    Application.DoEvents()
                    ' A file counts as usable only if it reads successfully, is SIMPLE, and is
                    ' either not 3-axis or has exactly 3 planes.
                    If Not Im.Simple Then Success = False
                    If Im.NAxis = 3 And Im.N3 <> 3 Then Success = False
                    If Success Then
                        Px = Im.N1 : Py = Im.N2 : NumPlanes = 1
                        If Im.NAxis = 3 And Im.N3 = 3 Then NumPlanes = 3
                        ' GoTo jumps out with n still set. If no file qualifies, the loop runs
                        ' out, the message is logged, and Continue For moves on to the next
                        ' folder.
                        GoTo 1
                    End If
                Next
                Put("No Valid Files")
                Put("")
                Continue For

1:              '  Set up cubes
                '  ------------
                Put("Px, Py, NumPlanes: " & CStr(Px) & "  " & CStr(Py) & "  " & CStr(NumPlanes))
                ' The cube takes its header from the first usable file, and 8-bit data is declared
                ' 16-bit. The third dimension is sized for every candidate file even though
                ' rejected files will leave some planes unused.
                If NumPlanes = 1 Then
                    ImCube = Im
                    If ImCube.BitsPerPix = 8 Then ImCube.BitsPerPix = 16
                    ImCube.NAxis = 3
                    ReDim ImCube.DataMP(Px - 1, Py - 1, ImNum - 1)
                    For i = 0 To Px - 1
                        For j = 0 To Py - 1
                            ' Single-plane frames are read from the 2-D Data field, and the first
                            ' usable frame fills plane 0.
                            ImCube.DataMP(i, j, 0) = Im.Data(i, j)
                        Next
                    Next
                Else
                    ' Each colour cube starts from the first file's header. An 8-bit source moves
                    ' to 16 bits, which keeps the summed channel in range: three 8-bit values can
                    ' total 765.
                    ImCubeRed = Im
                    ImCubeGreen = Im
                    ImCubeBlue = Im
                    ImCubeTotal = Im
                    If Im.BitsPerPix = 8 Then
                        ImCubeRed.BitsPerPix = 16
                        ImCubeGreen.BitsPerPix = 16
                        ImCubeBlue.BitsPerPix = 16
                        ImCubeTotal.BitsPerPix = 16
                    End If
                    ImCubeRed.NAxis = 3     ' This one (red) has NAXIS3 = NumPlanes
                    ImCubeGreen.NAxis = 3
                    ImCubeBlue.NAxis = 3
                    ImCubeTotal.NAxis = 3
                    ReDim ImCubeRed.DataMP(Px - 1, Py - 1, ImNum - 1)
                    ReDim ImCubeGreen.DataMP(Px - 1, Py - 1, ImNum - 1)
                    ReDim ImCubeBlue.DataMP(Px - 1, Py - 1, ImNum - 1)
                    ReDim ImCubeTotal.DataMP(Px - 1, Py - 1, ImNum - 1)

                    For i = 0 To Px - 1
                        For j = 0 To Py - 1
                            ImCubeRed.DataMP(i, j, 0) = Im.DataMP(i, j, 0)
                            ImCubeGreen.DataMP(i, j, 0) = Im.DataMP(i, j, 1)
                            ImCubeBlue.DataMP(i, j, 0) = Im.DataMP(i, j, 2)
                            ' The total cube holds the plain sum of the three planes, e.g. 10 + 20
                            ' + 30 stored as 60.
                            ImCubeTotal.DataMP(i, j, 0) = Im.DataMP(i, j, 0) + Im.DataMP(i, j, 1) + Im.DataMP(i, j, 2)
                        Next
                    Next
                End If

                ' ImNum2 is the next free plane index; plane 0 already holds the first usable
                ' frame.
                ImNum2 = 1
                ' Stacking resumes after the file found above; earlier files had already failed
                ' that check and are not read again.
                For n = n + 1 To ImNum - 1

                    '   Read next FITS File
                    '   ---------------------
                    lblFileName.Text = "Reading file " & CStr(n) & ": " & StringLib.TrimDelimited(FN(n), "\", 60)
                    Put("Reading file " & CStr(n) & ": " & FN(n))
                    Application.DoEvents()
                    Imf = FN(n)        ' Need a copy as the 'ByRef' doesn't work with the global
                    Success = ReadFITS(Imf, Im, Nothing, True, 0)
                    lblFileName.Text = ""
                    Application.DoEvents()

                    '   Check that all NAXIS and N1, N2 values match
                    '   --------------------------------------------
                    If Im.NAxis = 3 And Im.N3 <> 3 Then Success = False
                    If Not Im.Simple Then Success = False
                    ' Every later frame must match the first usable frame's width and height
                    ' exactly, or it is skipped.
                    If Im.N1 <> Px Or Im.N2 <> Py Then Success = False
                    Dim planes As Integer = 1
                    If Im.NAxis = 3 And Im.N3 = 3 Then planes = 3
                    ' Mixing single-plane and three-plane frames in one folder rejects the frames
                    ' whose plane count differs from the first usable one.
                    If NumPlanes <> planes Then Success = False

                    If Success Then
                        If NumPlanes = 1 Then
                            For i = 0 To Px - 1
                                For j = 0 To Py - 1
                                    ImCube.DataMP(i, j, ImNum2) = Im.Data(i, j)
                                Next
                            Next
                        Else
                            For i = 0 To Px - 1
                                For j = 0 To Py - 1
                                    ImCubeRed.DataMP(i, j, ImNum2) = Im.DataMP(i, j, 0)
                                    ImCubeGreen.DataMP(i, j, ImNum2) = Im.DataMP(i, j, 1)
                                    ImCubeBlue.DataMP(i, j, ImNum2) = Im.DataMP(i, j, 2)
                                    ImCubeTotal.DataMP(i, j, ImNum2) = Im.DataMP(i, j, 0) + Im.DataMP(i, j, 1) + Im.DataMP(i, j, 2)
                                Next
                            Next
                        End If


                        ' Only accepted frames advance ImNum2, so the cube has no gaps. With five
                        ' files and one rejected, ImNum2 ends at 4 while DataMP keeps 5 planes.
                        ImNum2 = ImNum2 + 1
                    End If
                Next

                ' Overwrite NAxis3 (NumPlanes) with correct value
                ' -----------------------------------------------
                If NumPlanes = 1 Then
                    ' N3 records the number of filled planes, which is less than the third bound
                    ' of DataMP whenever files were rejected.
                    ImCube.N3 = ImNum2
                Else
                    ImCubeRed.N3 = ImNum2
                    ImCubeGreen.N3 = ImNum2
                    ImCubeBlue.N3 = ImNum2
                    ImCubeTotal.N3 = ImNum2
                End If
                ' Nothing is written unless at least two frames were stacked; one usable frame
                ' alone produces no cube.
                If ImNum2 > 1 Then
                    NumCubes = NumCubes + 1
                    If NumCubes = 1 Then lblSummary.Text = "Created 1 cube"
                    If NumCubes > 1 Then lblSummary.Text = "Created " & CStr(NumCubes) & " cubes"

                    ' Save ImCube
                    ' -------------
                    lblFileName.Text = "Writing file: " & StringLib.TrimDelimited(CubeFileName, "\", 60)
                    Put("Writing file: " & CubeFileName)
                    Application.DoEvents()
                    If NumPlanes = 1 Then

                        ' The single-plane cube is always written. The red, blue and green split
                        ' follows only when the RGGB option is checked, and each of those files
                        ' adds one to the running count.
                        WriteFITS(ImCube, CubeFileName, False)
                        lblFileName.Text = ""
                        Application.DoEvents()
                        If rbBayerRGGB.Checked Then
                            ' Each Extract call reads only ImCube and fills its own output, so the
                            ' three calls can run in any order; here they run red, then blue, then
                            ' green.
                            ExtractRedCube(ImCube, ImRed)
                            Put("Writing file: " & CubeFileNameRed)
                            NumCubes = NumCubes + 1 : lblSummary.Text = "Created " & CStr(NumCubes) & " cubes"
                            Application.DoEvents()
                            WriteFITS(ImRed, CubeFileNameRed, False)
                            ExtractBlueCube(ImCube, ImBlue)
                            Put("Writing file: " & CubeFileNameBlue)
                            NumCubes = NumCubes + 1 : lblSummary.Text = "Created " & CStr(NumCubes) & " cubes"
                            Application.DoEvents()
                            WriteFITS(ImBlue, CubeFileNameBlue, False)
                            ExtractGreenCube(ImCube, ImGreen)
                            Put("Writing file: " & CubeFileNameGreen)
                            NumCubes = NumCubes + 1 : lblSummary.Text = "Created " & CStr(NumCubes) & " cubes"
                            Application.DoEvents()
                            WriteFITS(ImGreen, CubeFileNameGreen, False)
                        End If
                    Else
                        ' Colour input produces these four files and no _CUBE.FITS, yet the
                        ' summary above counted them as a single cube.
                        WriteFITS(ImCubeRed, CubeFileNameRed, False)
                        WriteFITS(ImCubeGreen, CubeFileNameGreen, False)
                        WriteFITS(ImCubeBlue, CubeFileNameBlue, False)
                        WriteFITS(ImCubeTotal, CubeFileNameTotal, False)
                    End If
                End If
                Put("")
            End If
        Next
        lblFolder.Text = "Done"
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Red sites are where both indexes are even. Those pixels are copied, and every other pixel
    ''' becomes the mean of the red sites in its 3x3 neighbourhood: (1,0) averages (0,0) and (2,0),
    ''' while (1,1) averages the four diagonals (0,0), (2,0), (0,2) and (2,2).
    ''' </summary>
    Private Sub ExtractRedCube(ByRef Im As ImageType, ByRef ImExtract As ImageType)
        Dim num, sum As Double
        Dim PX, PY, colorX, colorY, colorXX, colorYY, N3, xx, yy As Integer

        '  Extract Red from RGGB image
        '  ---------------------------

        PX = Im.N1 : PY = Im.N2 : N3 = Im.N3
        ImExtract = Im
        ' The ReDim gives ImExtract a fresh array with upper bounds PX, PY and N3, one beyond the
        ' filled range in each direction; those extra positions stay zero. Only the first N3
        ' planes, the stacked count, are processed.
        ReDim ImExtract.DataMP(PX, PY, N3)
        For k = 0 To N3 - 1
            For i = 0 To PX - 1
                For j = 0 To PY - 1
                    colorX = i Mod 2
                    colorY = j Mod 2
                    If colorX = 0 And colorY = 0 Then
                        ImExtract.DataMP(i, j, k) = Im.DataMP(i, j, k)

                    Else
                        '   This pixel is not image intensity, but a 'Red' value interpolated from neighbors
                        '   --------------------------------------------------------------------------------
                        sum = 0.0#
                        num = 0.0#
                        For x = -1 To 1
                            For y = -1 To 1
                                xx = i + x
                                yy = j + y
                                ' Neighbours outside the image are skipped, so edge and corner
                                ' pixels average fewer samples; (0,1), for instance, uses only
                                ' (0,0) and (0,2).
                                If xx >= 0 And yy >= 0 And xx < PX And yy < PY Then
                                    colorXX = xx Mod 2
                                    colorYY = yy Mod 2
                                    If colorXX = 0 And colorYY = 0 Then
                                        num = num + 1
                                        sum = sum + Im.DataMP(xx, yy, k)
                                    End If
                                End If
                            Next
                        Next

                        ' When no matching neighbour exists, num stays 0 and the pixel is left at
                        ' 0 rather than divided by zero.
                        If num > 0.0# Then sum = sum / num
                        ' The mean is computed in Double and stored as Single.
                        ImExtract.DataMP(i, j, k) = CSng(sum)
                    End If
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Blue sites are where both indexes are odd. The corner (0,0) can only take (1,1), and in an
    ''' image one pixel wide or high no blue site exists, so the guard below leaves such pixels at
    ''' 0.
    ''' </summary>
    Private Sub ExtractBlueCube(ByRef Im As ImageType, ByRef ImExtract As ImageType)
        Dim num, sum As Double
        Dim PX, PY, colorX, colorY, colorXX, colorYY, N3, xx, yy As Integer

        '  Extract Blue from RGGB image
        '  ----------------------------

        PX = Im.N1 : PY = Im.N2 : N3 = Im.N3
        ImExtract = Im
        ReDim ImExtract.DataMP(PX, PY, N3)
        For k = 0 To N3 - 1
            For i = 0 To PX - 1
                For j = 0 To PY - 1
                    colorX = i Mod 2
                    colorY = j Mod 2
                    If colorX = 1 And colorY = 1 Then
                        ImExtract.DataMP(i, j, k) = Im.DataMP(i, j, k)

                    Else
                        '   This pixel is not image intensity, but a 'Blue' value interpolated from neighbors
                        '   ---------------------------------------------------------------------------------
                        sum = 0.0#
                        num = 0.0#
                        For x = -1 To 1
                            For y = -1 To 1
                                xx = i + x
                                yy = j + y
                                ' Same bounds test as the red routine, so blue values near the
                                ' borders come from fewer samples.
                                If xx >= 0 And yy >= 0 And xx < PX And yy < PY Then
                                    colorXX = xx Mod 2
                                    colorYY = yy Mod 2
                                    If colorXX = 1 And colorYY = 1 Then
                                        num = num + 1
                                        sum = sum + Im.DataMP(xx, yy, k)
                                    End If
                                End If
                            Next
                        Next

                        If num > 0.0# Then sum = sum / num
                        ImExtract.DataMP(i, j, k) = CSng(sum)
                    End If
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Green sites are where exactly one index is odd. At red or blue sites the four edge
    ''' neighbours are averaged, e.g. (1,1) from (0,1), (2,1), (1,0) and (1,2), and the corner (0,0)
    ''' from (1,0) and (0,1).
    ''' </summary>
    Private Sub ExtractGreenCube(ByRef Im As ImageType, ByRef ImExtract As ImageType)
        Dim num, sum As Double
        Dim PX, PY, colorX, colorY, colorXX, colorYY, N3, xx, yy As Integer

        '   Extract Green from RGGB image
        '   -----------------------------

        PX = Im.N1 : PY = Im.N2 : N3 = Im.N3
        ImExtract = Im
        ReDim ImExtract.DataMP(PX, PY, N3)
        For k = 0 To N3 - 1
            For i = 0 To PX - 1
                For j = 0 To PY - 1
                    colorX = i Mod 2
                    colorY = j Mod 2
                    If (colorX = 1 And colorY = 0) Or (colorX = 0 And colorY = 1) Then
                        ImExtract.DataMP(i, j, k) = Im.DataMP(i, j, k)

                    Else
                        '   This pixel is not image intensity, but a 'Green' value interpolated from neighbors
                        '   ----------------------------------------------------------------------------------
                        sum = 0.0#
                        num = 0.0#
                        For x = -1 To 1
                            For y = -1 To 1
                                xx = i + x
                                yy = j + y
                                If xx >= 0 And yy >= 0 And xx < PX And yy < PY Then
                                    colorXX = xx Mod 2
                                    colorYY = yy Mod 2
                                    ' The same parity test used for the centre pixel picks the
                                    ' green neighbours, so diagonal neighbours, which share the
                                    ' centre's colour, are never included.
                                    If (colorXX = 1 And colorYY = 0) Or (colorXX = 0 And colorYY = 1) Then
                                        num = num + 1
                                        sum = sum + Im.DataMP(xx, yy, k)
                                    End If
                                End If
                            Next
                        Next

                        If num > 0.0# Then sum = sum / num
                        ImExtract.DataMP(i, j, k) = CSng(sum)
                    End If
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Unqualified Put calls in this class resolve here, and the empty body discards their text;
    ''' only the fTest.Put calls reach that form.
    ''' </summary>
    Private Sub Put(ByVal S As String)
    End Sub
End Class
