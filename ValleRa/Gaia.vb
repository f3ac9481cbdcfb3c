''' <summary>
''' Reads and queries a star catalog stored as fixed-size binary records, one file per 0.1-degree
''' declination band, and builds "quints": five-star shape descriptors used to match plate positions
''' with catalog positions. Initialize loads two shared lookup tables. StartingSeqNum gives the
''' first sequence number of each band, and GaiaIndex gives the record where each integer RA degree
''' starts within a band. Lookups by sequence number and by sky region call Initialize themselves
''' when a sample entry is still zero. MakeGaiaCatalog traces a circle on the sphere to find an RA
''' span per band, reads those slices through ReadGaiaSubCat and ReadGaiaRecords, and then keeps the
''' stars inside the radius. MakeQuint turns five projected positions into scaled Int16 distances,
''' which QuintDist compares and the write, append and read methods store as 30-byte records.
''' </summary>
Public Class Gaia

    ''' <summary>
    ''' Root folder for the band files named by MakeGaiaFileNameFromBand and for SeqNum.Gaia,
    ''' PM.Gaia and Index.Gaia.
    ''' </summary>
    Public Shared GaiaFolder = "C:\Users\Ixmelix\Documents\Gaia\Catalog"
    ''' <summary>
    ''' AppendQuints writes its 321 bin files, 000.qnt to 320.qnt, into this folder.
    ''' </summary>
    Public Shared QuintFolder = "C:\Users\Ixmelix\Documents\Gaia\Quints"

    ''' <summary>
    ''' Record sizes match the field order used by the readers and writers: 4+4+4+4+1 = 17 bytes per
    ''' star, and 5×2 + 5×4 = 30 bytes per quint.
    ''' </summary>
    Public Shared NumBytesPerGaia As Integer = 17
    Public Shared NumBytesPerQuint As Integer = 30

    ''' <summary>
    ''' ReadGaiaRecordBySeqNum picks band k when StartingSeqNum(k) &lt;= SeqNum &lt;
    ''' StartingSeqNum(k+1). ReadSeqNum replaces this array with one sized from the file length.
    ''' </summary>
    Public Shared StartingSeqNum(1799) As Integer
    ''' <summary>
    ''' Indexed by (band, integer RA degree) and filled band by band from Index.Gaia. Column 360
    ''' exists so that an upper RA bound of 360 degrees can be looked up.
    ''' </summary>
    Public Shared GaiaIndex(1799, 360) As Integer

    ''' <summary>
    ''' Field order equals the on-disk order. RA and Dec are integer microdegrees, so 123.456789
    ''' degrees is stored as 123456789.
    ''' </summary>
    Public Structure GaiaType
        Dim SeqNum As Integer           ' Sequence number
        Dim RAint As UInteger           ' RA in microdegrees
        Dim Decint As Integer           ' Dec in microdegrees
        Dim Mag As Single              ' G (visual) magnitude
        Dim Flag As Byte                ' 1=dupl 2=var 4=phot 8=ast 128=OTF
    End Structure

    ''' <summary>
    ''' One 12-byte record of PM.Gaia: an Int32 sequence number followed by two Singles.
    ''' </summary>
    Public Structure PMType
        Dim SeqNum As Integer
        Dim PMRA As Single
        Dim PMDec As Single
    End Structure

    ''' <summary>
    ''' Holds the five scaled distances followed by the five sequence numbers, ranked by MakeQuint
    ''' by distance from the centroid. This is also the 30-byte order on disk.
    ''' </summary>
    Public Structure QuintType
        Dim D2 As Int16         '2*10^4 shortest side of quint sphericals
        Dim D3 As Int16         '2*10^4 longest side selected as center
        Dim D23 As Int16        '1*10^4 projected image of d23 in 2dplane
        Dim D24 As Int16        '1*10^4 projection of d24 in 2d plane
        Dim D34 As Int16        '1*10^4 distance between longest pts, depth selector
        Dim S0 As UInteger      'sequence number of s0
        Dim S1 As UInteger      'sequence number of s1, left of longest vector
        Dim S2 As UInteger      'sequence nuember of s2, center of quint
        Dim S3 As UInteger      'sequence number of s3, right of longest vector
        Dim S4 As UInteger      'sequence number of s4, closest point to S2 overall
    End Structure

    ''' <summary>
    ''' Must run before any index lookup. ReadGaiaRecordBySeqNum and ReadGaiaSubCat call it
    ''' themselves when a sample table entry is still zero.
    ''' </summary>
    Public Shared Sub Initialize()
        ReadSeqNum(StartingSeqNum)
        ReadGaiaIndex(GaiaIndex)
    End Sub

    ''' <summary>
    ''' Dec is in degrees; the band comes from GetDecBand.
    ''' </summary>
    Public Shared Function MakeGaiaFileNameFromDec(ByVal Dec As Double) As String
        Return MakeGaiaFileNameFromBand(GetDecBand(Dec))
    End Function

    Public Shared Function MakeGaiaFileNameFromBand(ByVal Band As Integer) As String

        ' The Integer converts implicitly to its decimal text. Up to three left pads bring it to
        ' four digits, so 7 gives "0007.Gaia" and 1234 gives "1234.Gaia".
        Dim Sband As String = Band
        If Len(Sband) < 4 Then Sband = "0" & Sband
        If Len(Sband) < 4 Then Sband = "0" & Sband      ' Pad zeroes to file name
        If Len(Sband) < 4 Then Sband = "0" & Sband      ' up to 4 digits (0000 to 1799)

        Return Sband & ".Gaia"

    End Function

    ''' <summary>
    ''' Int floors before CInt, so each 0.1 degree is one band. For example, 45.37 gives Int(1353.7)
    ''' = 1353, and -90 gives 0.
    ''' </summary>
    Public Shared Function GetDecBand(ByVal Dec As Double) As Integer
        ' Dec: Declination in degrees
        ' Result:  0 <= k <= 1799 is a band number.

        Return CInt(Int(10.0 * (Dec + 90)))

    End Function

    ''' <summary>
    ''' Builds one fixed-width text line: sequence (12), RA (15), Dec (15), magnitude (8) and flag
    ''' (10), each padded by StringLib.PadStr. Dividing microdegrees by 10^6 gives degrees, and
    ''' rounding to 9 decimals keeps every stored digit.
    ''' </summary>
    Public Shared Function GaiaStr(ByVal Star As GaiaType)

        Dim SRA As String       ' RA  degrees (fixed point with 6 decimals)
        Dim SDec As String      ' Dec degrees (fixed point with 6 decimals)
        Dim SMag As String      ' Magnitude fixed point 1 decimal
        Dim Sflag As String     ' Flag number
        Dim Sseq As String      ' Sequence number (integer)

        SRA = StringLib.PadStr(CStr(Math.Round(Star.RAint / 1000000.0, 9)), 15)
        SDec = StringLib.PadStr(CStr(Math.Round(Star.Decint / 1000000.0, 9)), 15)
        SMag = StringLib.PadStr(CStr(Math.Round(Star.Mag, 3)), 8)
        Sseq = StringLib.PadStr(CStr(Star.SeqNum), 12)
        Sflag = StringLib.PadStr(CStr(Star.Flag), 10)

        GaiaStr = Sseq & SRA & SDec & SMag & Sflag
        Return GaiaStr

    End Function

    ''' <summary>
    ''' Loads a whole band file. The record count is file length / 17. Cat is reallocated with
    ''' NumRec+1 slots, and the last slot stays at its default.
    ''' </summary>
    Private Shared Sub ReadGaiaFile(ByVal FullFileName As String, ByRef Cat() As GaiaType, ByRef NumRec As Integer)
        Dim Fil As System.IO.FileInfo = New System.IO.FileInfo(FullFileName)
        Dim Length As System.Int64

        Length = Fil.Length
        '' Num of 17-byte Gaia records:
        NumRec = CType(Length / NumBytesPerGaia, Integer)     ' Allocate Catalog
        ReDim Cat(NumRec)
        Dim STR1 As System.IO.FileStream
        STR1 = New System.IO.FileStream(FullFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim BR As New System.IO.BinaryReader(STR1)
        BR.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
        Dim Star As GaiaType

        ' BinaryReader reads little-endian in the same field order that WriteGaiaCat writes.
        For k As Integer = 0 To NumRec - 1
            Star.SeqNum = CInt(BR.ReadInt32)      ' Int32
            Star.RAint = CUInt(BR.ReadUInt32)     ' UInt32
            Star.Decint = BR.ReadInt32            ' Int32
            Star.Mag = CSng(BR.ReadSingle)        ' Float32
            Star.Flag = CByte(BR.ReadByte)        ' Byte
            Cat(k) = Star
        Next
        BR.Close()
        STR1.Close()
    End Sub

    ''' <summary>
    ''' Turns a band number into the full file path and delegates to the path-based overload.
    ''' </summary>
    Public Shared Sub ReadGaiaFile(ByVal Band As Integer, ByRef Cat() As GaiaType, ByRef NumCat As Integer)
        ReadGaiaFile(CStr(GaiaFolder & "\" & MakeGaiaFileNameFromBand(Band)), Cat, NumCat)
    End Sub

    ''' <summary>
    ''' Reads a file of Int32 band start numbers; the count is the file length / 4. After the ReDim
    ''' the array has one more slot than was read, and that slot stays zero.
    ''' </summary>
    Public Shared Sub ReadSeqNum(ByRef StartingSN() As Integer)
        Dim NumSeq As Integer
        Dim FullFileName As String = GaiaFolder & "\SeqNum.Gaia"
        Dim Fil As System.IO.FileInfo = New System.IO.FileInfo(FullFileName)
        NumSeq = CType(Fil.Length / 4, Integer)     ' Number of Sequence numbers (4000)
        ReDim StartingSN(NumSeq)
        Dim STR1 As System.IO.FileStream = New System.IO.FileStream(FullFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim BR As New System.IO.BinaryReader(STR1)
        BR.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
        For k As Integer = 0 To NumSeq - 1
            StartingSN(k) = CType(BR.ReadInt32, Integer)      ' Int32
        Next
        BR.Close()
        STR1.Close()
    End Sub

    ''' <summary>
    ''' Reads every 12-byte proper-motion record into PM; NumPM is the file length / 12.
    ''' </summary>
    Public Shared Sub ReadPM(ByRef PM() As PMType, ByRef NumPM As Integer)
        Dim FullFileName As String = GaiaFolder & "\PM.Gaia"
        Dim Fil As System.IO.FileInfo = New System.IO.FileInfo(FullFileName)
        NumPM = CType(Fil.Length / 12, Integer)
        ReDim PM(NumPM)
        Dim STR1 As System.IO.FileStream = New System.IO.FileStream(FullFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim BR As New System.IO.BinaryReader(STR1)
        BR.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
        For k As Integer = 0 To NumPM - 1
            PM(k).SeqNum = CType(BR.ReadInt32, Integer)      ' Int32
            PM(k).PMRA = CType(BR.ReadSingle, Single)        ' Single
            PM(k).PMDec = CType(BR.ReadSingle, Single)        ' Single
        Next
        BR.Close()
        STR1.Close()
    End Sub

    ''' <summary>
    ''' Runs a gap sort over indices 0..NumCat-1. Once gap is 1, a swap sets j to k-1, so the Next
    ''' brings j back to k and rechecks the moved element against its left neighbour. This makes the
    ''' last pass finish the order. NumCat of 0 or 1 gives a starting gap of 0, and nothing runs.
    ''' </summary>
    Public Shared Sub SortGaiaCatByMag(ByRef Cat() As GaiaType, ByVal NumCat As Integer)

        ' Sorts the entire catalog by ascending magnitude.

        'ShellSort
        Dim gap As Long = NumCat \ 2
        ' Gap sort: the gap starts at n\2 and shrinks by a factor of 1.3. For n = 101 it runs
        ' 50, 38, 29, 22, 16, 12, 9, 6, 4, 3, 2, 1.
        Dim k As Long
        Dim temp As GaiaType
        Do Until gap = 0
            For j As Long = gap To NumCat - 1
                k = j - gap
                If Cat(k).Mag > Cat(j).Mag Then
                    temp = Cat(k)
                    Cat(k) = Cat(j)
                    Cat(j) = temp
                    If gap = 1 Then
                        If k > 0 Then
                            j = k - 1
                        End If
                    End If
                End If
            Next
            ' Int(1/1.3) = 0 ends the loop right after the gap-1 pass.
            gap = CLng(Int(gap / 1.3))
        Loop
    End Sub

    ''' <summary>
    ''' Same gap sort as SortGaiaCatByMag, keyed on Decint, so Dec ascends in microdegrees.
    ''' </summary>
    Public Shared Sub SortGaiaCatByDec(ByRef Cat() As GaiaType, ByVal NumCat As Integer)

        ' Sorts the entire catalog by Dec

        'ShellSort
        Dim gap As Long = NumCat \ 2
        Dim k As Long
        Dim temp As GaiaType
        Do Until gap = 0
            For j As Long = gap To NumCat - 1
                k = j - gap
                If Cat(k).Decint > Cat(j).Decint Then
                    temp = Cat(k)
                    Cat(k) = Cat(j)
                    Cat(j) = temp
                    If gap = 1 Then
                        If k > 0 Then
                            j = k - 1
                        End If
                    End If
                End If
            Next
            gap = CLng(Int(gap / 1.3))
        Loop
    End Sub

    ''' <summary>
    ''' Reads 1800 × 361 Int32 values, band by band. Entry (j, k) sits at byte offset 4 × (j × 361 +
    ''' k). Index must already have at least the dimensions (1799, 360), as GaiaIndex does.
    ''' </summary>
    Public Shared Sub ReadGaiaIndex(ByRef Index(,) As Integer)

        Dim FileNamePath As String = GaiaFolder & "\" & "Index.Gaia"
        Dim STR1 = New System.IO.FileStream(FileNamePath, IO.FileMode.Open, IO.FileAccess.Read)
        Dim BR As New System.IO.BinaryReader(STR1)

        For j As Integer = 0 To 1799 Step 1
            For k As Integer = 0 To 360 Step 1
                Index(j, k) = BR.ReadInt32
            Next
        Next
        BR.Close()
        STR1.Close()
    End Sub

    ''' <summary>
    ''' A zero StartingSeqNum(10) is taken to mean the tables are not yet loaded. A negative SeqNum
    ''' returns an all-zero record.
    ''' </summary>
    Public Shared Function ReadGaiaRecordBySeqNum(ByVal SeqNum As Integer) As GaiaType

        If StartingSeqNum(10) = 0 Then Initialize()
        If SeqNum < 0 Then Return CType(Nothing, GaiaType)
        Dim k As Integer = -1
        Dim b As Boolean
        ' Scans the bands linearly from band 0 on every call. For example, if band 3 starts at
        ' 5000 and band 4 at 7000, SeqNum 5123 stops at k = 3.
        Do Until b = True
            k += 1
            If SeqNum >= StartingSeqNum(k) And SeqNum < StartingSeqNum(k + 1) Then
                b = True
            End If
        Loop
        ' The offset within the band: 5123 - 5000 = record 123.
        Dim RecNum As Integer = SeqNum - StartingSeqNum(k)
        Return ReadGaiaRecord(k, RecNum)

    End Function

    ''' <summary>
    ''' Reads only one 17-byte record by seeking to RecNum × 17. A RecNum outside 0..count-1 returns
    ''' a structure with all fields zero and opens no stream.
    ''' </summary>
    Public Shared Function ReadGaiaRecord(ByVal Band As Integer, ByVal RecNum As Integer) As GaiaType
        Dim FullFileName As String = GaiaFolder & "\" & MakeGaiaFileNameFromBand(Band)

        Dim Fil As System.IO.FileInfo = New System.IO.FileInfo(FullFileName)
        Dim Length As System.Int64
        Dim NumRec0 As Integer

        Length = Fil.Length

        '' Num of 17-byte Gaia records:
        NumRec0 = CType(Length / NumBytesPerGaia, Integer)
        If RecNum < 0 Or RecNum > NumRec0 - 1 Then Return CType(Nothing, GaiaType)

        Dim STR1 As System.IO.FileStream = New System.IO.FileStream(FullFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim BR As New System.IO.BinaryReader(STR1)
        BR.BaseStream.Seek(RecNum * NumBytesPerGaia, System.IO.SeekOrigin.Begin)
        Dim Star As GaiaType

        Star.SeqNum = BR.ReadInt32         ' Int32
        Star.RAint = BR.ReadUInt32        ' UInt32
        Star.Decint = BR.ReadInt32         ' Int32
        Star.Mag = BR.ReadSingle            ' Float32
        Star.Flag = BR.ReadByte           ' Byte

        BR.Close()
        STR1.Close()

        Return Star

    End Function

    ''' <summary>
    ''' Stars passing the magnitude filter are packed from Cat(0) onward, so slots at and beyond the
    ''' returned count hold records that were not kept or are at their defaults.
    ''' </summary>
    Public Shared Function ReadGaiaRecords(ByVal Band As Integer, ByRef Cat() As GaiaType, _
                                           ByVal Rec0 As Integer, ByVal Rec1 As Integer, Optional ByVal MagLim As Double = 99.0) _
                                           As Integer
        ' Reads a portion of one band.
        ' Band is a subsetnumber 0 to 1799.
        ' param Rec0 : The first record to read, Rec0 >= 0.
        ' param Rec1 : The last record to read, Rec1 < FileSize / 17.
        ' res Returns the number of records read with Mag <= MagLim.

        Dim FullFileName As String = GaiaFolder & "\" & MakeGaiaFileNameFromBand(Band)

        Dim Fil As System.IO.FileInfo = New System.IO.FileInfo(FullFileName)
        Dim Length As System.Int64
        Dim NumRec0 As Integer
        Dim Numrec As Integer, j As Integer
        Dim STR1 As System.IO.FileStream
        Dim Star As GaiaType

        Length = Fil.Length

        '' Num of 17-byte Gaia records:
        NumRec0 = CType(Length / NumBytesPerGaia, Integer)     ' Allocate Catalog
        ' Clamps the range to the file. With 100 records, 95..120 becomes 95..99 and reads 5
        ' records, while 150..120 becomes 99..99 and reads 1. An empty file gives RecA 0 and RecB
        ' -1, so nothing is read.
        Dim RecA As Integer = Rec0
        Dim RecB As Integer = Rec1
        If RecB > NumRec0 - 1 Then RecB = NumRec0 - 1
        If RecA > RecB Then RecA = RecB
        If RecA < 0 Then RecA = 0

        Numrec = RecB - RecA + 1
        ' Cat is replaced by a fresh array with Numrec+1 slots, so anything the caller had in it
        ' is gone.
        ReDim Cat(Numrec)

        STR1 = New System.IO.FileStream(FullFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim BR As New System.IO.BinaryReader(STR1)
        ' The clamped range is contiguous, so a single seek to RecA × 17 lets the loop read
        ' sequentially.
        BR.BaseStream.Seek(RecA * NumBytesPerGaia, System.IO.SeekOrigin.Begin)

        j = 0
        For k As Integer = 0 To Numrec - 1
            Star.SeqNum = BR.ReadInt32         ' Int32
            Star.RAint = BR.ReadUInt32        ' UInt32
            Star.Decint = BR.ReadInt32         ' Int32
            Star.Mag = BR.ReadSingle            ' Float32
            Star.Flag = BR.ReadByte           ' Byte
            If Star.Mag <= MagLim Then
                Cat(j) = Star
                j += 1
            End If
        Next

        BR.Close()
        STR1.Close()

        Return j        ' Number of stars read.

    End Function

    ''' <summary>
    ''' Appends the records of one band between the index entries for RADeg0 and RADeg1 after the
    ''' NumCat stars already in Cat. NumCat grows by the full count read, including any stars that
    ''' did not fit in Cat.
    ''' </summary>
    Public Shared Sub ReadGaiaSubCat(ByVal Band As Integer, ByVal RADeg0 As Integer, ByVal RADeg1 As Integer, ByVal MagLim As Double, _
                                     ByRef Cat() As GaiaType, ByRef NumCat As Integer)
        '! RA0 nd RA1 are in integer degrees from Gaia index at band 'Band'.
        ' Checks that the catalog is initialized (with a test in Eta Coronae)
        ' Reads a portion of Band, starting and ending with index from RA0 to RA1

        Dim k0 As Integer, k1 As Integer, Num As Integer
        Dim SubCat(1) As GaiaType

        ' A zero GaiaIndex(10, 10) is the "not loaded" test.
        If GaiaIndex(10, 10) = 0 Then Initialize()
        ' Widens the read by one record on each side, so index values 500 and 740 read records
        ' 499..741. ReadGaiaRecords clamps the end to the file.
        k0 = GaiaIndex(Band, RADeg0) - 1
        If k0 < 0 Then k0 = 0
        k1 = GaiaIndex(Band, RADeg1) + 1
        ' ReadGaiaRecords reallocates SubCat, so its initial size of 2 does not matter.
        Num = ReadGaiaRecords(Band, SubCat, k0, k1, MagLim)
        Dim k As Integer
        For j As Integer = 0 To Num - 1
            k = j + NumCat
            ' Stars that would land past the end of Cat are not stored.
            If k < Cat.Length Then
                Cat(k) = SubCat(j)
            End If
        Next
        NumCat += Num
    End Sub

    ''' <summary>
    ''' Angles are in radians. The catalog is gathered per band in the order of the band index and
    ''' of each RA read. Cat is passed ByVal, but it is an array reference, so the element writes
    ''' reach the caller's array.
    ''' </summary>
    Public Shared Sub MakeGaiaCatalog(ByVal RARad0 As Double, ByVal DecRad0 As Double, ByVal RadRad As Double, _
                                      ByVal MagLim As Double, ByVal Cat() As GaiaType, ByRef NumCat As Integer, ByVal MaxStars As Integer)

        ' Assumes that Cat can hold more than maxstars: The allocated dimension should be at least 2 higher than MaxStars
        '  2 More stars must be allowed, and k2 is NumCat . If NumCat = MaxStars whe the function ends, then one star too
        ' many has been read, and the actual filled Dimension of Cat is MaxStars - 1
        ' Output stars in Cat must be in increasing RA.
        Dim Theta, Phi, ThetaC, PhiC As Double
        Dim C As MathLib.Vect3, VL1, VL2, K1 As MathLib.Vect3
        Dim Xk As Double, Xk2, Yk2, RA, Dec As Double
        Dim DecMin, DecMax As Double
        Dim j, k As Integer
        ' Holds a per-band RA span. Bands that the traced circle never reaches keep Rmin = Rmax
        ' and are skipped when reading.
        Dim Rmin(1800), Rmax(1799), DRMax As Double
        Dim RA1, RA2 As Integer
        Dim NSubCat As Integer
        ' Scratch buffer of 250001 entries that collects every band slice before the radius
        ' filter. ReadGaiaSubCat drops stars beyond its end.
        Dim SubCat(250000) As GaiaType

        ' A single wrap each way brings an input in [-2π, 4π) into [0, 2π).
        If RARad0 >= 2 * Math.PI Then
            RARad0 -= 2 * Math.PI
        End If
        If RARad0 < 0 Then
            RARad0 += 2 * Math.PI
        End If

        ' Set the RA min and max values:
        For k = 0 To 1799
            ' Starting both bounds at the centre RA means every span that is touched includes the
            ' centre RA.
            Rmin(k) = RARad0
            Rmax(k) = RARad0
        Next
        ' Sets the step around the circle to 0.0005 / RadRad radians, so neighbouring points are
        ' about 0.0005 rad (about 0.03 degrees) apart, under one 0.1-degree band. The cap keeps at
        ' least about 1257 steps: RadRad 0.01 gives 0.05, capped to 0.005, while RadRad 0.5 gives
        ' 0.001, which is 6284 steps.
        DRMax = 0.0005 / RadRad
        If DRMax > 5.0E-03 Then DRMax = 5.0E-03
        ' Find the bounding Dec values:
        ThetaC = 0.5 * Math.PI - DecRad0
        PhiC = RARad0
        C = ACT.ThetaPhiToX(ThetaC, PhiC)
        MathLib.TangentPlane(C, VL1, VL2)

        ' Find the bounding RA values:
        For Xk = 0 To 2 * Math.PI Step DRMax
            Xk2 = Math.Cos(Xk)
            Yk2 = Math.Sin(Xk)
            ' Each point is offset from C by RadRad along cos(Xk)·VL1 + sin(Xk)·VL2.
            ' ACT.XtoThetaPhi then converts it to angles for the band and RA lookup.
            K1.X = C.X + RadRad * (Xk2 * VL1.X + Yk2 * VL2.X)
            K1.Y = C.Y + RadRad * (Xk2 * VL1.Y + Yk2 * VL2.Y)
            K1.Z = C.Z + RadRad * (Xk2 * VL1.Z + Yk2 * VL2.Z)
            ACT.XtoThetaPhi(K1, 1, Theta, Phi)
            RA = Phi
            Dec = 0.5 * Math.PI - Theta
            k = GetDecBand(MathLib.RadToDeg(Dec))
            ' Keeps the RA continuous around the centre. With the centre at 0.1 rad, a point at
            ' 6.2 rad becomes -0.083 rad. Rmin can therefore go below 0, or Rmax above 2π, and the
            ' read loop splits those spans.
            If Math.Abs(RA - RARad0) >= Math.PI Then
                If RARad0 < Math.PI And RA >= Math.PI Then
                    RA -= 2 * Math.PI
                End If
                If RARad0 >= Math.PI And RA < Math.PI Then
                    RA += 2 * Math.PI
                End If
            End If
            Rmin(k) = Math.Min(Rmin(k), RA)
            Rmax(k) = Math.Max(Rmax(k), RA)
        Next

        ' Un-Wrap the RA min and max values:
        DecMin = ThetaC - RadRad
        If DecMin <= 0 Then
            For k = 0 To CInt(Int(-DecMin * 572.9577951308232))
                j = 1799 - k
                Rmin(j) = 0
                Rmax(j) = 2 * Math.PI
            Next
        End If
        ' Also opens the top band when the edge comes within 0.1 degree of the pole from either
        ' side.
        If MathLib.RadToDeg(Math.Abs(DecMin)) <= 0.1 Then
            Rmin(1799) = 0
            Rmax(1799) = 2 * Math.PI
        End If

        ' This is the south-pole counterpart: a polar angle past π opens bands 0 upward, using the
        ' same 572.96 scaling.
        DecMax = ThetaC + RadRad
        If DecMax > Math.PI Then
            For k = 0 To CInt(Int((DecMax - Math.PI) * 572.9577951308232))
                j = k
                Rmin(j) = 0
                Rmax(j) = 2 * Math.PI
            Next
        End If
        If MathLib.RadToDeg(Math.Abs(DecMax - Math.PI)) <= 0.1 Then
            Rmin(0) = 0
            Rmax(0) = 2 * Math.PI
        End If

        ' Read all k=0 to 1799 Gaia sub catalogs:
        For k = 0 To 1799
            ' A band with a span is read in one or two RA-degree pieces. RA2 is the floored degree
            ' plus 1, so the partial last degree is included.
            If Rmin(k) <> Rmax(k) Then
                If Rmin(k) < 0 Then
                    ' Example: Rmin = -0.083 rad (-4.76 degrees) and Rmax = 0.3 rad (17.19
                    ' degrees) read degrees 355..360 and then 0..18.
                    RA1 = CInt(Int(360 + MathLib.RadToDeg(Rmin(k))))
                    RA2 = 360
                    ReadGaiaSubCat(k, RA1, RA2, MagLim, SubCat, NSubCat)
                    RA1 = 0
                    RA2 = CInt(1 + Int((MathLib.RadToDeg(Rmax(k)))))
                    If RA2 > 360 Then RA2 = 360
                    ReadGaiaSubCat(k, RA1, RA2, MagLim, SubCat, NSubCat)
                End If
                ' Example: Rmin = 6.0 rad (343.77 degrees) and Rmax = 6.4 rad (366.69 degrees)
                ' read 343..360 and then 0..7.
                If Rmax(k) > 2 * Math.PI Then
                    RA1 = CInt(Int(MathLib.RadToDeg(Rmin(k))))
                    RA2 = 360
                    ReadGaiaSubCat(k, RA1, RA2, MagLim, SubCat, NSubCat)
                    RA1 = 0
                    RA2 = CInt(1 + Int(MathLib.RadToDeg(Rmax(k)) - 360))
                    If RA2 > 360 Then RA2 = 360
                    ReadGaiaSubCat(k, RA1, RA2, MagLim, SubCat, NSubCat)
                End If

                ' A fully opened band (0 to 2π) gives 0..361, which is clamped to 360.
                If Rmin(k) >= 0 And Rmax(k) <= 2 * Math.PI Then
                    RA1 = CInt(Int(MathLib.RadToDeg(Rmin(k))))
                    RA2 = CInt(1 + Int(MathLib.RadToDeg(Rmax(k))))
                    If RA2 > 360 Then RA2 = 360
                    ReadGaiaSubCat(k, RA1, RA2, MagLim, SubCat, NSubCat)
                End If
            End If
        Next


        ' Output the gaia cat from the plate position, MagLim, and Radius:

        NumCat = 0
        For k = 0 To Math.Min(NSubCat - 1, 250000)
            If NumCat <= Cat.Length Then
                Cat(NumCat) = SubCat(k)
                ' Microdegrees divided by 10^6 give degrees, which are then converted to radians
                ' for ArcLengthRADec.
                RA = MathLib.DegToRad(SubCat(k).RAint / 1000000.0)
                Dec = MathLib.DegToRad(SubCat(k).Decint / 1000000.0)
                If MathLib.ArcLengthRADec(RARad0, DecRad0, RA, Dec) < RadRad And NumCat < MaxStars Then
                    NumCat += 1
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every output value is a ratio to the largest centroid distance, so the descriptor does not
    ''' change when the five points are shifted, rotated or uniformly scaled. Star and SeqNum must
    ''' both hold at least five entries, with matching indices.
    ''' </summary>
    Public Shared Function MakeQuint(ByVal Star() As MathLib.Vect2, ByVal SeqNum() As UInteger) As QuintType

        Dim Center As MathLib.Vect2
        Dim Dist(4) As Double
        Dim Num(4) As Integer
        Dim DistCenter, D34 As Double

        ' Num records which input star each sorted distance came from, so the ranking can be
        ' mapped back to positions and sequence numbers.
        For k As Integer = 0 To 4
            Num(k) = k
        Next
        For k As Integer = 0 To 4
            Center.X += Star(k).X
            Center.Y += Star(k).Y
        Next
        Center.X /= 5
        Center.Y /= 5

        For k As Integer = 0 To 4
            Dist(k) = Math.Sqrt((Star(k).X - Center.X) * (Star(k).X - Center.X) + (Star(k).Y - Center.Y) * (Star(k).Y - Center.Y))
        Next
        ' Ten compare-swaps make five rounds of odd-even transposition, which is enough to sort
        ' five values in ascending order. Dist(4) ends up as the farthest star from the centroid.
        If Dist(0) > Dist(1) Then Swap(0, 1, Dist, Num)
        If Dist(2) > Dist(3) Then Swap(2, 3, Dist, Num)
        If Dist(1) > Dist(2) Then Swap(1, 2, Dist, Num)
        If Dist(3) > Dist(4) Then Swap(3, 4, Dist, Num)
        If Dist(0) > Dist(1) Then Swap(0, 1, Dist, Num)
        If Dist(2) > Dist(3) Then Swap(2, 3, Dist, Num)
        If Dist(1) > Dist(2) Then Swap(1, 2, Dist, Num)
        If Dist(3) > Dist(4) Then Swap(3, 4, Dist, Num)
        If Dist(0) > Dist(1) Then Swap(0, 1, Dist, Num)
        If Dist(2) > Dist(3) Then Swap(2, 3, Dist, Num)

        ' Every distance is divided by the farthest centroid distance, so normalized values lie in
        ' 0..1.
        DistCenter = Dist(4)

        For k As Integer = 0 To 4
            Dist(k) = Dist(k) / DistCenter
        Next

        ' D2 and D3 are the normalized centroid distances of ranks 2 and 3, times 32000. For
        ' example, distances 1, 2, 3, 4, 5 normalize to 0.6 and 0.8, giving 19200 and 25600.
        MakeQuint.D2 = CType(32000 * Dist(2), Int16)
        MakeQuint.D3 = CType(32000 * Dist(3), Int16)
        ' D34 is reused as scratch for three pair distances among ranks 2, 3 and 4. Two stars
        ' within DistCenter of the centroid are at most 2 × DistCenter apart, so the factor of
        ' 16000 keeps each result at or below 32000, inside the Int16 range.
        D34 = Math.Sqrt((Star(Num(2)).X - Star(Num(3)).X) * (Star(Num(2)).X - Star(Num(3)).X) + (Star(Num(2)).Y - Star(Num(3)).Y) * (Star(Num(2)).Y - Star(Num(3)).Y))
        D34 = D34 / DistCenter
        MakeQuint.D23 = CType(16000 * D34, Int16)
        D34 = Math.Sqrt((Star(Num(2)).X - Star(Num(4)).X) * (Star(Num(2)).X - Star(Num(4)).X) + (Star(Num(2)).Y - Star(Num(4)).Y) * (Star(Num(2)).Y - Star(Num(4)).Y))
        D34 = D34 / DistCenter
        MakeQuint.D24 = CType(16000 * D34, Int16)
        D34 = Math.Sqrt((Star(Num(3)).X - Star(Num(4)).X) * (Star(Num(3)).X - Star(Num(4)).X) + (Star(Num(3)).Y - Star(Num(4)).Y) * (Star(Num(3)).Y - Star(Num(4)).Y))
        D34 = D34 / DistCenter
        MakeQuint.D34 = CType(16000 * D34, Int16)

        ' Sequence numbers are stored in rank order, from closest to farthest from the centroid.
        MakeQuint.S0 = SeqNum(Num(0))
        MakeQuint.S1 = SeqNum(Num(1))
        MakeQuint.S2 = SeqNum(Num(2))
        MakeQuint.S3 = SeqNum(Num(3))
        MakeQuint.S4 = SeqNum(Num(4))
    End Function

    ''' <summary>
    ''' Exchanges the distance and the index at the same two positions, so Num stays paired with
    ''' Dist.
    ''' </summary>
    Private Shared Sub Swap(ByVal k1 As Integer, ByVal k2 As Integer, ByRef Dist() As Double, ByRef Num() As Integer)
        Dim tmp1 As Double, tmp2 As UInteger
        tmp1 = Dist(k1)
        Dist(k1) = Dist(k2)
        Dist(k2) = tmp1
        tmp2 = CUInt(Num(k1))
        Num(k1) = Num(k2)
        Num(k2) = tmp2
    End Sub

    ''' <summary>
    ''' Euclidean distance over the five scaled shape fields only; the sequence numbers are ignored.
    ''' Quints that differ by 3 in D2 and 4 in D34 are 5 apart.
    ''' </summary>
    Public Shared Function QuintDist(ByVal P1 As QuintType, ByVal P2 As QuintType) As Double
        ' Measure the "distance " between two quints:
        Dim D As Double
        D += CDbl(P1.D2 - P2.D2) * (P1.D2 - P2.D2)
        D += CDbl(P1.D3 - P2.D3) * (P1.D3 - P2.D3)
        D += CDbl(P1.D23 - P2.D23) * (P1.D23 - P2.D23)
        D += CDbl(P1.D24 - P2.D24) * (P1.D24 - P2.D24)
        D += CDbl(P1.D34 - P2.D34) * (P1.D34 - P2.D34)
        QuintDist = Math.Sqrt(D)
    End Function

    ''' <summary>
    ''' Fits an affine map from the five point pairs with MathLib.AffineFit0 and returns its RMS
    ''' whether or not the check passes. The fit passes when |Beta| is within 0.02 × MaxErrorRatio
    ''' of 1 and |Gamma| is within the same limit of 0. Because of the absolute value, Beta = -1.01
    ''' passes with a ratio of 1.
    ''' </summary>
    Public Shared Function AffineMatch5(ByVal PlateArray() As MathLib.Vect2, ByVal CatArray() As MathLib.Vect2, _
                                        ByVal MaxErrorRatio As Double, ByRef Aff As MathLib.AffineType, _
                                        ByRef RMS As Double) As Boolean

        RMS = MathLib.AffineFit0(PlateArray, CatArray, 5, Aff)
        Dim B As Double = Math.Abs(Math.Abs(Aff.Beta) - 1)
        Dim G As Double = Math.Abs(Aff.Gamma)
        If B < (0.02 * MaxErrorRatio) And G < (0.02 * MaxErrorRatio) Then
            Return True      ' Pass
        End If
        Return False      ' Fail
    End Function

    ''' <summary>
    ''' Writes the same 17-byte layout that ReadGaiaFile reads. FileMode.Create truncates any
    ''' existing file.
    ''' </summary>
    Private Sub WriteGaiaCat(ByVal FileName As String, ByVal Cat() As GaiaType, ByVal NumCat As Integer)
        Dim STR1 As System.IO.FileStream
        STR1 = New System.IO.FileStream(FileName,
        System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim BW As New System.IO.BinaryWriter(STR1)
        For k As Integer = 0 To NumCat - 1
            BW.Write(CInt(Cat(k).SeqNum))      ' Int32 
            BW.Write(CUInt(Cat(k).RAint))     ' UInt32
            BW.Write(CInt(Cat(k).Decint))      ' Int32
            BW.Write(CSng(Cat(k).Mag))        ' Float32
            BW.Write(CByte(Cat(k).Flag))        ' Byte
        Next
        BW.Close()
        STR1.Close()

    End Sub

    ''' <summary>
    ''' Writes NumQuint records in the 30-byte layout that ReadQuints expects, replacing any
    ''' existing file.
    ''' </summary>
    Public Shared Sub WriteQuints(ByVal FileName As String, ByVal Quint() As QuintType, ByVal NumQuint As Integer)
        ' FileName = Full path. Writes a catalog of gaia quints
        Dim STR1 As System.IO.FileStream
        STR1 = New System.IO.FileStream(FileName,
        System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim BW As New System.IO.BinaryWriter(STR1)
        For k As Integer = 0 To NumQuint - 1
            BW.Write(CType(Quint(k).D2, Int16))      ' Int16
            BW.Write(CType(Quint(k).D3, Int16))     ' Int16
            BW.Write(CType(Quint(k).D23, Int16))      ' Int16
            BW.Write(CType(Quint(k).D24, Int16))        ' Int16
            BW.Write(CType(Quint(k).D34, Int16))      ' Int16
            BW.Write(CType(Quint(k).S0, UInt32))      ' Uint32
            BW.Write(CType(Quint(k).S1, UInt32))      ' Uint32
            BW.Write(CType(Quint(k).S2, UInt32))      ' Uint32
            BW.Write(CType(Quint(k).S3, UInt32))      ' Uint32
            BW.Write(CType(Quint(k).S4, UInt32))      ' Uint32
        Next
        BW.Close()
        STR1.Close()

    End Sub

    ''' <summary>
    ''' The count is the file length / 30. Quint gets NumQuints+1 slots, with the last one left at
    ''' its default.
    ''' </summary>
    Public Shared Sub ReadQuints(ByVal FileName As String, ByRef Quint() As QuintType, ByRef NumQuints As Integer)
        Dim Fil As System.IO.FileInfo = New System.IO.FileInfo(FileName)
        Dim Length As System.Int64
        Length = Fil.Length
        NumQuints = CType(Length / NumBytesPerQuint, Integer)     ' Allocate Catalog
        ReDim Quint(NumQuints)

        Dim STR1 As System.IO.FileStream
        STR1 = New System.IO.FileStream(FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

        Dim BR As New System.IO.BinaryReader(STR1)
        Dim Q As QuintType

        BR.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        For k As Integer = 0 To NumQuints - 1
            Q.D2 = BR.ReadInt16
            Q.D3 = BR.ReadInt16
            Q.D23 = BR.ReadInt16
            Q.D24 = BR.ReadInt16
            Q.D34 = BR.ReadInt16
            Q.S0 = BR.ReadUInt32
            Q.S1 = BR.ReadUInt32
            Q.S2 = BR.ReadUInt32
            Q.S3 = BR.ReadUInt32
            Q.S4 = BR.ReadUInt32
            Quint(k) = Q
        Next
        BR.Close()
        STR1.Close()

    End Sub

    ''' <summary>
    ''' Same gap sort as SortGaiaCatByMag, keyed on D34.
    ''' </summary>
    Public Shared Sub SortQuintsByD34(ByRef Q() As QuintType, ByVal NumQuints As Integer)
        ' Sorts in increasing D34.
        Dim temp As QuintType
        Dim gap As Long
        Dim k As Long

        gap = NumQuints \ 2

        Do Until gap = 0
            For j As Long = gap To NumQuints - 1
                k = j - gap
                If Q(k).D34 > Q(j).D34 Then
                    temp = Q(k)
                    Q(k) = Q(j)
                    Q(j) = temp
                    If gap = 1 Then
                        If k > 0 Then
                            j = k - 1
                        End If
                    End If
                End If
            Next
            gap = CLng(Int(gap / 1.3))
        Loop
    End Sub

    ''' <summary>
    ''' Same gap sort as SortGaiaCatByMag, keyed on D3.
    ''' </summary>
    Public Shared Sub SortQuintsByD3(ByRef Q() As QuintType, ByVal NumQuints As Integer)
        ' Sorts in increasing D3.
        Dim temp As QuintType
        Dim gap As Long
        Dim k As Long

        gap = NumQuints \ 2

        Do Until gap = 0
            For j As Long = gap To NumQuints - 1
                k = j - gap
                If Q(k).D3 > Q(j).D3 Then
                    temp = Q(k)
                    Q(k) = Q(j)
                    Q(j) = temp
                    If gap = 1 Then
                        If k > 0 Then
                            j = k - 1
                        End If
                    End If
                End If
            Next
            gap = CLng(Int(gap / 1.3))
        Loop
    End Sub

    ''' <summary>
    ''' Opens all 321 bin files in append mode for the whole call and sends each quint to the bin
    ''' for its D34. Within a bin, records stay in append order and are not sorted. Every file keeps
    ''' the 30-byte layout, so ReadQuints can load a single bin.
    ''' </summary>
    Public Shared Sub AppendQuints(ByVal Quint() As QuintType, ByVal NumQuint As Integer)
        Dim FileName(320) As String, FS(320) As System.IO.FileStream, BW(320) As System.IO.BinaryWriter
        Dim S As String, IBin As Integer

        For FN As Integer = 0 To 320
            ' Pads the bin number to three digits, so 5 becomes "005.qnt".
            S = FN
            If Len(S) < 3 Then S = "0" & S
            If Len(S) < 3 Then S = "0" & S
            S = S & ".qnt"
            FileName(FN) = QuintFolder & "\" & S
            FS(FN) = New System.IO.FileStream(FileName(FN),
                            System.IO.FileMode.Append, System.IO.FileAccess.Write)
            BW(FN) = New System.IO.BinaryWriter(FS(FN))
        Next

        For k As Integer = 0 To NumQuint - 1
            ' Floored D34 / 100 picks the bin, so 12345 goes to bin 123. MakeQuint keeps D34
            ' between 0 and 32000, which gives bins 0..320.
            IBin = CInt(Int(Quint(k).D34 / 100))
            BW(IBin).Write(CType(Quint(k).D2, Int16))      ' Int16
            BW(IBin).Write(CType(Quint(k).D3, Int16))     ' Int16
            BW(IBin).Write(CType(Quint(k).D23, Int16))      ' Int16
            BW(IBin).Write(CType(Quint(k).D24, Int16))        ' Int16
            BW(IBin).Write(CType(Quint(k).D34, Int16))      ' Int16
            BW(IBin).Write(CType(Quint(k).S0, UInt32))      ' Uint32
            BW(IBin).Write(CType(Quint(k).S1, UInt32))      ' Uint32
            BW(IBin).Write(CType(Quint(k).S2, UInt32))      ' Uint32
            BW(IBin).Write(CType(Quint(k).S3, UInt32))      ' Uint32
            BW(IBin).Write(CType(Quint(k).S4, UInt32))      ' Uint32
        Next
        For j As Integer = 0 To 320
            BW(j).Close()
            FS(j).Close()
        Next
    End Sub

    ''' <summary>
    ''' Maps depths 0..12 to shrinking radii from 1.5 down to 0.03 degrees. Any other depth gives
    ''' 0.0.
    ''' </summary>
    Public Shared Function GetQuintRadiusDeg(ByVal Depth As Byte) As Double

        If Depth = 0 Then
            Return 1.5
        ElseIf Depth = 1 Then
            Return 1.0
        ElseIf Depth = 2 Then
            Return 0.75
        ElseIf Depth = 3 Then
            Return 0.5
        ElseIf Depth = 4 Then
            Return 0.4
        ElseIf Depth = 5 Then
            Return 0.3
        ElseIf Depth = 6 Then
            Return 0.2
        ElseIf Depth = 7 Then
            Return 0.15
        ElseIf Depth = 8 Then
            Return 0.1
        ElseIf Depth = 9 Then
            Return 0.075
        ElseIf Depth = 10 Then
            Return 0.05
        ElseIf Depth = 11 Then
            Return 0.04
        ElseIf Depth = 12 Then
            Return 0.03
        Else
            Return 0.0
        End If

    End Function

End Class
