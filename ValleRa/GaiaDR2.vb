''' <summary>
''' Shared routines for catalogs stored as 1800 band files of 0.1 deg in declination, each sorted by
''' RA, with an index of 361 record numbers per band, one per whole degree of RA.
''' </summary>
Public Class GaiaDR2

    REM Contains data for a single star in the UDcat format
    REM this is 14 bytes on disk and much more compact
    Public Structure UDCatType
        ''' <summary>
        ''' Field order is the on-disk order used by WriteUDCatRecord and the readers.
        ''' </summary>
        Dim RAint As UInteger   'RA*10^7
        Dim Decint As Integer   'Dec*10^7
        Dim PMRAint As Short    'PMRA*10
        Dim PMDecint As Short   'PMDec*10
        Dim Magint As UShort    'Gmag*1000
        ''' <summary>
        ''' Not stored on disk. Readers set it to UDSeqNum(Band) plus the record number, which is
        ''' the star's position across all band files taken in band order.
        ''' </summary>
        Dim SeqNum As Integer
    End Structure
    ''' <summary>
    ''' Must equal the bytes written by WriteUDCatRecord. Record offsets and counts are file
    ''' position or length divided by this.
    ''' </summary>
    Public Shared NumBytesPerUDCat As Integer = 14

    ''' <summary>
    ''' Must equal the bytes written by WriteGaiaDR2Cat. Readers derive record offsets and counts
    ''' from it.
    ''' </summary>
    Public Shared NumBytesPerGaiaDR2 As Integer = 96

    ''' <summary>
    ''' When True, Initialize leaves SeqNumArray and GaiaDR2Index as they are.
    ''' </summary>
    Public Shared SkipInitialize As Boolean

    ''' <summary>
    ''' Initialize reads SeqNum.Gaia2 and Index.Gaia2 from this folder, and band files are
    ''' NNNN.Gaia2 here. Set it before the first read.
    ''' </summary>
    Public Shared GaiaDR2Dir As String = "C:\Users\astro\Documents\Gaia\DR2 Catalog Extended"

    REM SeqNumArray holds the Gaia DR2 sequence number of the first star in each HTM band.
    REM This array must be filled before the GaiaDR2 catalog is used.
    Public Shared SeqNumArray(1800) As Integer
    REM This contains the ra-based (1 deg) indexing for the DR2 catalog. To use, given a band and an ra value, find the record rnge in the band
    REM that corresponds to your ra range. The record range will be from GaiaDR2Index(band, ra0)-1 to GaiaDR2INdex(band,ra1)
    Public Shared GaiaDR2Index(1799, 360) As Integer

    REM This data structure picks a subset of data from the GAIA DR2 catalog. 
    REM DOn't change it unless you know what you're doing.
    Public Structure GaiaDR2Type
        ''' <summary>
        ''' Field order is the on-disk order. Changing it requires changing WriteGaiaDR2Cat,
        ''' ReadGaiaDR2File, ReadGaiaDR2Record and ReadGaiaDR2Records together.
        ''' </summary>
        Dim SeqNum As UInteger '4
        Dim Source_ID As ULong '8
        Dim RA As Double '8
        Dim Dec As Double '8
        Dim PMRA As Single  '4
        Dim PMDec As Single '4
        Dim Parallax As Single '4
        Dim Gmag As Single  '4
        Dim BPmag As Single '4
        Dim RPmag As Single '4
        Dim RV As Single    '4
        Dim Teff As Single  '4
        Dim Radius As Single    '4
        Dim Lum As Single   '4
        Dim VarFlag As Integer  '4
        Dim RA_Err As Single
        Dim Dec_Err As Single
        Dim PMRA_Err As Single
        Dim PMDec_Err As Single
        Dim Parallax_Err As Single
        Dim RV_Err As Single
    End Structure
    REM total 96 bytes / record

    Public Structure QuintType
        ''' <summary>
        ''' Shape key for five stars. D2 and D3 are the third and fourth nearest distances from the
        ''' centroid, as fractions of the farthest, times 32000. D23, D24 and D34 are distances
        ''' between those three stars times 16000. S0 to S4 are the star sequence numbers, nearest
        ''' first.
        ''' </summary>
        Dim D2 As Short
        Dim D3 As Short
        Dim D23 As Short
        Dim D24 As Short
        Dim D34 As Short
        Dim S0 As UInteger
        Dim S1 As UInteger
        Dim S2 As UInteger
        Dim S3 As UInteger
        Dim S4 As UInteger
    End Structure

    REM ### The UD Catalog
    Public Shared UDcatDir As String = "C:\Users\astro\Documents\Gaia\UD Catalog"

    Public Shared NumGaiaDR2Stars = 1692876687
    Public Shared UDIndex(1799, 360) As Integer
    Public Shared NumUDStars = 100314983
    Public Shared UDSeqNum(1799) As Integer

    REM such stars will be sorted by HTM band, and within a given band by ra value, with a resolution of 1 deg
    REM so there will be an index associated with each HTM band, wyth a resolution of 1 deg in ra. 
    REM That index will contain the record number of the first star in the band whose ra exceeds an integral number of degrees. So index(printls,0) = 0,
    REM index(printls,360) = number of record in the plate file. 


    Public Shared Function VerifyUDCat() As Boolean
        ' Checks only the index and the first and last band files.
        Return System.IO.File.Exists(UDcatDir & "\" & "Index.UDcat") And System.IO.File.Exists(UDcatDir & "\" & "0000.UDcat") And System.IO.File.Exists(UDcatDir & "\" & "1799.UDcat")
    End Function

    Public Shared Sub Initialize()
        Dim fname As String
        fname = GaiaDR2Dir & "\SeqNum.Gaia2"
        If SkipInitialize Then Exit Sub
        ReadSeqNumFile(fname, SeqNumArray)
        ReadGaia2Index(GaiaDR2Index)
    End Sub

    Public Shared Sub WriteUDCat(ByVal OutputFileName As String, ByVal Cat() As UDCatType, ByVal NumCat As Integer)

        REM writes Cat to file
        REM
        REM file is random access
        REM
        Dim i As Integer
        Dim FS As System.IO.FileStream
        Dim BW As System.IO.BinaryWriter

        FS = New System.IO.FileStream(OutputFileName, IO.FileMode.Create, IO.FileAccess.Write)
        BW = New System.IO.BinaryWriter(FS)
        For i = 0 To NumCat - 1
            WriteUDCatRecord(BW, Cat(i))
        Next
        FS.Close()
        BW.Close()
    End Sub


    ''' <summary>
    ''' Five fields, 4+4+2+2+2 = 14 bytes, matching NumBytesPerUDCat. SeqNum is not written.
    ''' </summary>
    Public Shared Sub WriteUDCatRecord(ByVal BW As System.IO.BinaryWriter, ByVal GPS As UDCatType)
        REM this writes out the same properties that are read by ReadUDRecord and ReadUDRecords

        BW.Write(GPS.RAint)
        BW.Write(GPS.Decint)
        BW.Write(GPS.PMRAint)
        BW.Write(GPS.PMDecint)
        BW.Write(GPS.Magint)

    End Sub
    
    Public Shared Function MakeUDCatRecord(ByVal G As GaiaDR2Type) As UDCatType

        REM makes a UDCat record, using Gaia record G as reference

        Dim UD As UDCatType

        ' RA up to 360 deg times 10^7 fits in UInteger, and Dec times 10^7 fits in Integer. RA
        ' 10.5 is stored as 105000000.
        UD.RAint = CUInt(G.RA * 10 ^ 7)
        UD.Decint = CInt(G.Dec * 10 ^ 7)
        ' Motions within 3276 mas/yr times 10 fit in Short. Larger ones store -32768 in both
        ' fields.
        If G.PMRA > -3276 And G.PMDec > -3276 And G.PMRA < 3276 And G.PMDec < 3276 Then
            UD.PMRAint = CShort(G.PMRA * 10.0)
            UD.PMDecint = CShort(G.PMDec * 10.0)
        Else
            UD.PMRAint = -32768
            UD.PMDecint = -32768
        End If
        ' Rounds to milli-magnitudes. Gmag 12.3456 becomes 12346, and UShort limits Gmag to 0
        ' through 65.535.
        UD.Magint = CUShort(G.Gmag * 1000.0)
        Return UD
    End Function

    Public Shared Sub GetUDRADecMag(ByVal UD As UDCatType, ByRef RA As Double, ByRef Dec As Double, ByRef Gmag As Double, Optional ByVal Epoch As Double = 0)

        Dim pmra, pmdec As Double

        RA = UD.RAint / 10000000
        Dec = UD.Decint / 10000000
        Gmag = UD.Magint / 1000
        If Epoch > 0 Then
            Dim costheta As Double
            costheta = Math.Cos(MathLib.DegToRad(Dec))
            ' PMRAint / 10 is mas/yr, so / 10000 / 3600 gives deg/yr. Dividing by cos(Dec) turns
            ' the on-sky motion into a change in RA, which grows without limit near the poles.
            pmra = If(UD.PMRAint = -32768, 0.0, UD.PMRAint / 10000 / 3600 / costheta)
            pmdec = If(UD.PMDecint = -32768, 0.0, UD.PMDecint / 10000 / 3600)

            ' Positions are propagated from 2015.5. 100 mas/yr over 10 years moves a star 1
            ' arcsec, or 2.78e-4 deg. An Epoch of 0 or less leaves the catalog position.
            RA = RA + (Epoch - 2015.5) * pmra
            Dec = Dec + (Epoch - 2015.5) * pmdec

        End If

    End Sub

    Public Shared Sub GetUDcatRARadDecRadMag(ByVal UD As UDCatType, ByRef RARad As Double, ByRef DecRad As Double, ByRef Gmag As Double, Optional ByVal Epoch As Double = 0)

        Dim pmra, pmdec, costheta As Double
        Dim ra, dec As Double

        ra = UD.RAint / 10000000
        dec = UD.Decint / 10000000

        Gmag = UD.Magint / 1000

        If Epoch > 0 Then
            costheta = Math.Cos(MathLib.DegToRad(dec))
            pmra = If(UD.PMRAint = -32768, 0.0, UD.PMRAint / 10000 / 3600 / costheta)
            pmdec = If(UD.PMDecint = -32768, 0.0, UD.PMDecint / 10000 / 3600)

            ra = ra + (Epoch - 2015.5) * pmra
            dec = dec + (Epoch - 2015.5) * pmdec
        End If

        RARad = MathLib.DegToRad(ra)
        DecRad = MathLib.DegToRad(dec)

    End Sub

    Public Shared Sub GaiaDR2RARadDecRadMag(ByVal G As GaiaDR2Type, ByRef RARad As Double, ByRef DecRad As Double, ByRef Gmag As Double, Optional ByVal Epoch As Double = 0)

        Dim pmra, pmdec, costheta As Double
        Dim ra, dec As Double

        ra = G.RA
        dec = G.Dec

        Gmag = G.Gmag

        If Epoch > 0 Then
            costheta = Math.Cos(MathLib.DegToRad(dec))
            ' This record stores motion in mas/yr, so the divisor is 1000 rather than UDcat's
            ' 10000.
            pmra = G.PMRA / 1000.0 / 3600.0 / costheta
            pmdec = G.PMDec / 1000.0 / 3600.0

            ra = ra + (Epoch - 2015.5) * pmra
            dec = dec + (Epoch - 2015.5) * pmdec
        End If

        RARad = MathLib.DegToRad(ra)
        DecRad = MathLib.DegToRad(dec)

    End Sub

    Public Shared Sub SortCatInRA(ByRef Cat() As GaiaDR2Type, ByVal NumCat As Integer)

        Dim gap As Long
        Dim i As Long
        Dim j As Long
        Dim TEMP As GaiaDR2Type

        REM sorts the array Cat. on exit, the records are sorted in increasing RA

        gap = NumCat \ 2
        Do Until gap = 0

            For i = gap To NumCat - 1
                j = i - gap
                If Cat(j).RA > Cat(i).RA Then
                    TEMP = Cat(j)
                    Cat(j) = Cat(i)
                    Cat(i) = TEMP
                    ' At gap 1, after a swap i steps back so the moved record is compared again
                    ' with its new left neighbour. This acts as an insertion pass, so the array is
                    ' fully ordered when the gap reaches 0.
                    If gap = 1 AndAlso j > 0 Then i = j - 1
                End If
            Next i
            ' Dividing by 1.3 and truncating always passes through 1 before 0, so the insertion
            ' pass always runs when the starting gap is at least 1.
            gap = Int(gap / 1.3)
        Loop

    End Sub

    ''' <summary>
    ''' Writes the first 15 fields only, 72 bytes per record.
    ''' </summary>
    Public Shared Sub WriteGaiaDR2CatOld(ByVal FileName As String, ByVal Cat() As GaiaDR2Type, NumCat As Integer)

        Dim FS As System.IO.FileStream
        Dim BW As System.IO.BinaryWriter
        Dim i As Integer

        FS = New System.IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
        BW = New System.IO.BinaryWriter(FS)

        For i = 0 To NumCat - 1

            BW.Write(Cat(i).SeqNum)
            BW.Write(Cat(i).Source_ID)
            BW.Write(Cat(i).RA)
            BW.Write(Cat(i).Dec)
            BW.Write(Cat(i).PMRA)
            BW.Write(Cat(i).PMDec)
            BW.Write(Cat(i).Parallax)
            BW.Write(Cat(i).Gmag)
            BW.Write(Cat(i).BPmag)
            BW.Write(Cat(i).RPmag)
            BW.Write(Cat(i).RV)
            BW.Write(Cat(i).Teff)
            BW.Write(Cat(i).Radius)
            BW.Write(Cat(i).Lum)
            BW.Write(Cat(i).VarFlag)

        Next i

        BW.Close()
        FS.Close()

    End Sub

    ''' <summary>
    ''' Writes all 21 fields, 96 bytes, in the order the readers expect.
    ''' </summary>
    Public Shared Sub WriteGaiaDR2Cat(ByVal FileName As String, ByVal Cat() As GaiaDR2Type, NumCat As Integer)

        Dim FS As System.IO.FileStream
        Dim BW As System.IO.BinaryWriter
        Dim i As Integer

        FS = New System.IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
        BW = New System.IO.BinaryWriter(FS)

        For i = 0 To NumCat - 1

            BW.Write(Cat(i).SeqNum)
            BW.Write(Cat(i).Source_ID)
            BW.Write(Cat(i).RA)
            BW.Write(Cat(i).Dec)
            BW.Write(Cat(i).PMRA)
            BW.Write(Cat(i).PMDec)
            BW.Write(Cat(i).Parallax)
            BW.Write(Cat(i).Gmag)
            BW.Write(Cat(i).BPmag)
            BW.Write(Cat(i).RPmag)
            BW.Write(Cat(i).RV)
            BW.Write(Cat(i).Teff)
            BW.Write(Cat(i).Radius)
            BW.Write(Cat(i).Lum)
            BW.Write(Cat(i).VarFlag)
            BW.Write(Cat(i).RA_Err)
            BW.Write(Cat(i).Dec_Err)
            BW.Write(Cat(i).PMRA_Err)
            BW.Write(Cat(i).PMDec_Err)
            BW.Write(Cat(i).Parallax_Err)
            BW.Write(Cat(i).RV_Err)
        Next i
        BW.Close()
        FS.Close()

    End Sub

    Public Shared Function GaiaDR2HeaderStr(Optional UseComma As Boolean = False, Optional AddErrors As Boolean = False) As String


        Dim str As String
        Dim Q As String

        If UseComma Then
            Q = ","
        Else
            Q = "  "
        End If

        str = "SeqNum" & Q & "Source_ID" & Q & "RA(deg)" & Q & "Dec(deg)" & Q & "PMRA" & Q & "PMDec" & Q &
                "Parallax" & Q & "Gmag" & Q & "BPmag" & Q & "RPmag" & Q &
                "RV" & Q & "Teff" & Q & "Radius" & Q & "Lum" & Q & "VarFlag"

        If AddErrors Then
            ' Only four of the six error fields have columns; RA_Err and Dec_Err are not listed.
            ' Keep this list in step with GaiaDR2Str.
            str = str & Q & "PMRA_Err" & Q & "PMDec_Err" & Q & "Parallax_Err" & Q & "RV_Err"
        End If

        Return str

    End Function

    Public Shared Function GaiaDR2Str(ByVal G2 As GaiaDR2Type, Optional UseComma As Boolean = False, Optional AddErrors As Boolean = False) As String

        Dim Q As String
        Dim str As String

        If UseComma Then
            Q = ","
        Else
            Q = "  "
        End If
        str = G2.SeqNum & Q & G2.Source_ID & Q & G2.RA & Q & G2.Dec & Q & G2.PMRA & Q & G2.PMDec & Q &
                G2.Parallax & Q & G2.Gmag & Q & G2.BPmag & Q & G2.RPmag & Q & G2.RV & Q & G2.Teff & Q & G2.Radius &
                Q & G2.Lum & Q & G2.VarFlag

        If AddErrors Then
            str = str & Q & G2.PMRA_Err & Q & G2.PMDec_Err & Q & G2.Parallax_Err & Q & G2.RV_Err
        End If

        Return str

    End Function

    Public Shared Function ReadGaiaDR2File(ByVal FullFileName As String, ByRef Cat() As GaiaDR2Type, ByRef NumRec As Integer) As Boolean

        Dim FS As System.IO.FileStream
        Dim BR As System.IO.BinaryReader
        Dim FI As System.IO.FileInfo
        Dim Temp As GaiaDR2Type
        Dim j As Integer

        REM reads in the contents of an DR2 file
        REM

        ReadGaiaDR2File = False

        REM dimension Cat
        REM
        If Not System.IO.File.Exists(FullFileName) Then Exit Function

        FI = New System.IO.FileInfo(FullFileName)
        NumRec = CInt((FI.Length / NumBytesPerGaiaDR2))
        ' NumRec + 1 slots, of which only 0 to NumRec - 1 are filled.
        ReDim Cat(0 To NumRec)

        FS = New System.IO.FileStream(FullFileName, IO.FileMode.Open, IO.FileAccess.Read)
        BR = New System.IO.BinaryReader(FS)
        BR.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        For j = 0 To NumRec - 1
            Temp.SeqNum = BR.ReadInt32
            Temp.Source_ID = BR.ReadUInt64
            Temp.RA = BR.ReadDouble
            Temp.Dec = BR.ReadDouble
            Temp.PMRA = BR.ReadSingle
            Temp.PMDec = BR.ReadSingle
            Temp.Parallax = BR.ReadSingle
            Temp.Gmag = BR.ReadSingle
            Temp.BPmag = BR.ReadSingle
            Temp.RPmag = BR.ReadSingle
            Temp.RV = BR.ReadSingle
            Temp.Teff = BR.ReadSingle
            Temp.Radius = BR.ReadSingle
            Temp.Lum = BR.ReadSingle
            Temp.VarFlag = BR.ReadInt32
            Temp.RA_Err = BR.ReadSingle
            Temp.Dec_Err = BR.ReadSingle
            Temp.PMRA_Err = BR.ReadSingle
            Temp.PMDec_Err = BR.ReadSingle
            Temp.Parallax_Err = BR.ReadSingle
            Temp.RV_Err = BR.ReadSingle


            Cat(j) = Temp

        Next

        BR.Close()
        FS.Close()

        ReadGaiaDR2File = True

    End Function

    Public Shared Function ReadUDFile(ByVal FullFileName As String, ByRef Cat() As UDCatType, ByRef NumRec As Integer) As Boolean

        Dim FS As System.IO.FileStream
        Dim BR As System.IO.BinaryReader
        Dim FI As System.IO.FileInfo
        Dim Temp As UDCatType
        Dim j As Integer

        REM reads in the contents fo a UDCat file
        REM

        ReadUDFile = False

        REM dimension Band file
        REM
        If Not System.IO.File.Exists(FullFileName) Then Exit Function

        FI = New System.IO.FileInfo(FullFileName)
        NumRec = CInt(FI.Length / NumBytesPerUDCat)
        ReDim Cat(0 To NumRec)

        'read in UDCat file
        FS = New System.IO.FileStream(FullFileName, IO.FileMode.Open, IO.FileAccess.Read)
        BR = New System.IO.BinaryReader(FS)
        BR.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        For j = 0 To NumRec - 1
            Temp.RAint = BR.ReadUInt32
            Temp.Decint = BR.ReadInt32
            Temp.PMRAint = BR.ReadInt16
            Temp.PMDecint = BR.ReadInt16
            Temp.Magint = BR.ReadInt16
            Cat(j) = Temp

        Next

        BR.Close()
        FS.Close()

        ReadUDFile = True

    End Function

    Public Shared Function MakeGaiaDR2FileNameFromBand(ByVal Band As Integer) As String

        REM makes file name from band number
        REM for Gaia DR2 (.Gaia2) files

        Dim B As String

        B = CStr(Band)
        ' Left-pads to four digits, so band 7 becomes 0007.
        If Len(B) < 4 Then B = "0" & B
        If Len(B) < 4 Then B = "0" & B
        If Len(B) < 4 Then B = "0" & B

        MakeGaiaDR2FileNameFromBand = B & ".Gaia2"

    End Function

    Public Shared Function MakeUDFileNameFromBand(ByVal Band As Integer) As String

        REM makes file name from band number
        REM for UD catalog (.UDcat) files

        Dim B As String

        B = CStr(Band)
        If Len(B) < 4 Then B = "0" & B
        If Len(B) < 4 Then B = "0" & B
        If Len(B) < 4 Then B = "0" & B

        MakeUDFileNameFromBand = B & ".UDcat"

    End Function

    Public Shared Function GetDecBand(ByVal Dec As Double) As Integer

        ' Band is the 0.1 deg step above -90. Dec 45.03 gives Int(1350.3) = 1350. Dec exactly +90
        ' gives 1800, one past band 1799.
        GetDecBand = CInt(Int(10 * (Dec + 90)))

    End Function

    Public Shared Sub ReadSeqNumFile(ByVal FullFileName As String, ByRef zStartingSeqNum() As Integer)

        Dim BR As System.IO.BinaryReader
        Dim FS As System.IO.FileStream
        Dim i As Integer
        Dim NumBands As Integer

        REM reads the starting sequence number of each band from the file
        REM and puts them into zStartingSeqNum
        REM

        Dim FI As System.IO.FileInfo
        FI = New System.IO.FileInfo(FullFileName)
        NumBands = CInt(FI.Length / 4)

        ' SeqNumArray is passed in ByRef, so this replaces the shared array with NumBands + 1
        ' slots.
        ReDim zStartingSeqNum(0 To NumBands)

        FS = New System.IO.FileStream(FullFileName, IO.FileMode.Open, IO.FileAccess.Read)
        BR = New System.IO.BinaryReader(FS)
        BR.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        For i = 0 To NumBands - 1
            zStartingSeqNum(i) = BR.ReadInt32
        Next
        BR.Close()
        FS.Close()

    End Sub

    Public Shared Sub ReadGaia2Index(ByRef Index(,) As Integer)

        Dim FileName As String
        Dim FBase As String

        Dim FS As System.IO.FileStream
        Dim BR As System.IO.BinaryReader

        Dim iband As Integer
        Dim Rec As Integer

        REM read file into index
        REM

        REM open file
        FBase = "Index.Gaia2"
        FileName = GaiaDR2Dir & "\" & FBase
        FS = New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
        BR = New System.IO.BinaryReader(FS)

        ' Same layout as Index.UDcat: 1800 bands of 361 Int32 values.
        For iband = 0 To 1799  'go through one band at a time
            For Rec = 0 To 360
                Index(iband, Rec) = BR.ReadInt32
            Next
        Next

        BR.Close()
        FS.Close()

    End Sub

    Public Shared Function ReadGaiaRecordBySeqNum(ByVal SeqNum As Integer) As GaiaDR2Type

        Dim B As Integer
        Dim R As Integer
        Dim i As Integer
        Dim found As Boolean

        ' SeqNumArray(10) = 0 is taken to mean Initialize has not loaded anything.
        If SeqNumArray(10) = 0 Then
            Initialize()
        End If

        If SeqNum < 0 Then Return Nothing

        found = False
        i = -1
        Do Until found Or i = 1799

            i += 1
            ' And evaluates both sides, so SeqNumArray(i + 1) is read even when i = 1799, and
            ' index 1800 must exist. The search assumes SeqNumArray rises with band number. For
            ' example, starts of 1000 and 1500 for bands 5 and 6 put SeqNum 1200 at record 200 of
            ' band 5.
            If SeqNum >= SeqNumArray(i) And ((SeqNum < SeqNumArray(i + 1)) Or i = 1799) Then found = True

        Loop

        'interpret as band
        B = i

        'interpret as record number
        R = SeqNum - SeqNumArray(i)

        ' If no band matched, i stops at 1799 and R can be negative. ReadGaiaDR2Record then
        ' returns an empty record.
        Return ReadGaiaDR2Record(B, R)

    End Function

    Public Shared Function ReadGaiaDR2Record(ByVal Band As Integer, ByVal RecNum As Integer) As GaiaDR2Type

        Dim Fname As String
        Dim fbase As String
        Dim FS As System.IO.FileStream
        Dim br As System.IO.BinaryReader
        Dim FI As System.IO.FileInfo
        Dim Temp As GaiaDR2Type
        Dim NumRec As Integer

        REM this reads a record from a Gaia2 file

        fbase = MakeGaiaDR2FileNameFromBand(Band)
        Fname = GaiaDR2Dir & "\" & fbase

        FI = New System.IO.FileInfo(Fname)
        NumRec = CInt(FI.Length / NumBytesPerGaiaDR2)

        ' Out-of-range record numbers return an all-zero record.
        If (RecNum < 0) Or (RecNum > NumRec - 1) Then
            ReadGaiaDR2Record = Nothing
            Exit Function
        End If

        FS = New System.IO.FileStream(Fname, IO.FileMode.Open, IO.FileAccess.Read)
        br = New System.IO.BinaryReader(FS)
        br.BaseStream.Seek(RecNum * NumBytesPerGaiaDR2, IO.SeekOrigin.Begin)

        Temp.SeqNum = br.ReadInt32
        Temp.Source_ID = br.ReadUInt64
        Temp.RA = br.ReadDouble
        Temp.Dec = br.ReadDouble
        Temp.PMRA = br.ReadSingle
        Temp.PMDec = br.ReadSingle
        Temp.Parallax = br.ReadSingle
        Temp.Gmag = br.ReadSingle
        Temp.BPmag = br.ReadSingle
        Temp.RPmag = br.ReadSingle
        Temp.RV = br.ReadSingle
        Temp.Teff = br.ReadSingle
        Temp.Radius = br.ReadSingle
        Temp.Lum = br.ReadSingle
        Temp.VarFlag = br.ReadInt32
        Temp.RA_Err = br.ReadSingle
        Temp.Dec_Err = br.ReadSingle
        Temp.PMRA_Err = br.ReadSingle
        Temp.PMDec_Err = br.ReadSingle
        Temp.Parallax_Err = br.ReadSingle
        Temp.RV_Err = br.ReadSingle

        br.Close()
        FS.Close()

        Return Temp

    End Function

    Public Shared Function ReadGaiaDR2Records(ByVal Band As Integer, ByRef Cat() As GaiaDR2Type, ByVal Rec0 As Integer, ByVal Rec1 As Integer, Optional GMagLim As Double = 99) As Integer

        Dim Fname As String
        Dim fbase As String
        Dim FS As System.IO.FileStream
        Dim br As System.IO.BinaryReader
        Dim FI As System.IO.FileInfo
        Dim Temp As GaiaDR2Type
        Dim NumFileRec As Integer
        Dim rec0a, rec1a As Integer
        Dim numrec As Integer
        Dim j As Integer
        Dim i As Integer

        REM this reads a range of records from a Gaia2 file
        REM
        REM returns the number of records actually read in, given the magnitude limit and band size

        fbase = MakeGaiaDR2FileNameFromBand(Band)
        Fname = GaiaDR2Dir & "\" & fbase

        FI = New System.IO.FileInfo(Fname)
        NumFileRec = CInt(FI.Length / NumBytesPerGaiaDR2)

        rec0a = Rec0
        rec1a = Rec1

        ' Clamped to the file. An empty file gives rec1a = -1 and rec0a = 0, so numrec is 0 and
        ' nothing is read.
        If rec1a > NumFileRec - 1 Then rec1a = NumFileRec - 1
        If rec0a > rec1a Then rec0a = rec1a
        If rec0a < 0 Then rec0a = 0

        numrec = rec1a - rec0a + 1

        ReDim Cat(0 To numrec)

        FS = New System.IO.FileStream(Fname, IO.FileMode.Open, IO.FileAccess.Read)
        br = New System.IO.BinaryReader(FS)
        br.BaseStream.Seek(rec0a * NumBytesPerGaiaDR2, IO.SeekOrigin.Begin)

        j = 0
        For i = 0 To numrec - 1

            Temp.SeqNum = br.ReadInt32
            Temp.Source_ID = br.ReadUInt64
            Temp.RA = br.ReadDouble
            Temp.Dec = br.ReadDouble
            Temp.PMRA = br.ReadSingle
            Temp.PMDec = br.ReadSingle
            Temp.Parallax = br.ReadSingle
            Temp.Gmag = br.ReadSingle
            Temp.BPmag = br.ReadSingle
            Temp.RPmag = br.ReadSingle
            Temp.RV = br.ReadSingle
            Temp.Teff = br.ReadSingle
            Temp.Radius = br.ReadSingle
            Temp.Lum = br.ReadSingle
            Temp.VarFlag = br.ReadInt32
            Temp.RA_Err = br.ReadSingle
            Temp.Dec_Err = br.ReadSingle
            Temp.PMRA_Err = br.ReadSingle
            Temp.PMDec_Err = br.ReadSingle
            Temp.Parallax_Err = br.ReadSingle
            Temp.RV_Err = br.ReadSingle

            ' A NaN Gmag compares False and is skipped. Only the first j entries of Cat are valid.
            If Temp.Gmag <= GMagLim Then
                Cat(j) = Temp
                j += 1

            End If

        Next

        br.Close()
        FS.Close()

        Return j

    End Function

    Public Shared Sub ReadGaiaDR2SubCat(ByVal Band As Integer, ByVal RADeg0 As Integer, ByVal RADeg1 As Integer, ByVal MagLim As Double, ByRef Cat() As GaiaDR2Type, ByRef NumCat As Integer)

        Dim Rec0, rec1 As Integer
        Dim temp(0 To 1) As GaiaDR2Type
        Dim i, ic, itot As Integer

        REM this reads the GAIA DR2 catalog in band Band between RADeg0 and RADeg1 (deg)
        REM down to magnitude MagLim, and appends the result to Cat.
        REM Cat must be dimensioned by the calling program to be large enough to handle the max number of stars that the calling program will deal with.
        REM
        REM the output NumCat indicates how many stars are in the region of interest on exit.

        If GaiaDR2Index(10, 10) = 0 Then Initialize()

        ' The index gives the first record at or after each whole degree. Reading from one record
        ' before to one after pads both ends. Index values 500 and 700 read records 499 to 701.
        Rec0 = GaiaDR2Index(Band, RADeg0) - 1
        If Rec0 < 0 Then Rec0 = 0
        rec1 = GaiaDR2Index(Band, RADeg1) + 1

        REM read in sub band catalog
        ic = ReadGaiaDR2Records(Band, temp, Rec0, rec1, MagLim)

        'tack it onto the catalog
        For i = 0 To ic - 1
            itot = i + NumCat
            ' Records beyond Cat's length are dropped, but NumCat still counts them, so NumCat can
            ' exceed Cat.Length.
            If itot < Cat.Length Then Cat(itot) = temp(i)
        Next
        NumCat += ic

    End Sub

    Public Shared Sub MakeGaiaDR2Catalog(ByVal RARad0 As Double, ByVal DecRad0 As Double, ByVal RadRad As Double, ByVal MagLim As Double, ByRef Cat() As GaiaDR2Type, ByRef NumCat As Integer, ByVal MaxStars As Integer)

        REM this reads the GAIA DR2 catalog in the vicinity of RA0,Dec0
        REM to within angular radius Radius, out to magnitude MagLim, and returns the result in Cat.
        REM Cat must be dimensioned by the calling program to be large enough to handle the max number of stars that the calling program will deal with.
        REM
        REM partial records are not read in, just ones entirely contained within the magnitude and search radius. This means stars near the edge of the radius may be excluded from the catalog.
        REM region.
        REM
        REM the output NumCat indicates how many stars are in the region of interest on exit.

        Dim Theta0 As Double
        Dim Theta As Double
        Dim Phi0 As Double
        Dim Phi As Double
        Dim X0, v, U As MathLib.Vect3
        Dim t As MathLib.Vect3
        Dim costheta, sintheta As Double
        ' Despite the names, RADeg0 and RADeg1 hold radians, one pair per band. Both start at
        ' RARad0, so a band the circle never touches keeps equal values and is skipped below.
        Dim RADeg0(0 To 1800) As Double
        Dim RADeg1(0 To 1799) As Double
        Dim decrad As Double
        Dim pmra As Double
        Dim rarad As Double
        Dim dphi As Double
        Dim DecBand As Integer
        Dim idecmin As Integer
        Dim idecmax As Integer
        Dim i As Integer
        Dim ip As Integer
        Dim ic As Integer
        Dim ra1 As Integer
        Dim ra2 As Integer
        Dim Tcat(0 To 250000) As GaiaDR2Type

        REM make the ra ranges to look at: default is full range 0 to 360
        REM in some cases (i.e. dec near the pole), not all of this range will be needed but it will do no harm to overestimate it (except a little extra time)

        If RARad0 >= 2 * Math.PI Then RARad0 = RARad0 - 2 * Math.PI
        ' A single shift, so RARad0 must lie within one turn of the range 0 to 2*pi.
        If RARad0 < 0 Then RARad0 = RARad0 + 2 * Math.PI

        For i = 0 To 1799
            RADeg0(i) = RARad0
            RADeg1(i) = RARad0
        Next

        ' Angular step around the circle. For RadRad >= 0.1 rad, points are 0.0005 rad apart along
        ' the edge (about 0.03 deg, less than one 0.1 deg band). Smaller circles use the 0.005
        ' cap, so RadRad = 0.01 gives about 1257 points.
        pmra = 0.0005 / RadRad
        If pmra > 0.005 Then pmra = 0.005

        REM calulatethe ra limits
        REM
        Theta0 = Math.PI / 2 - DecRad0
        Phi0 = RARad0
        X0 = ACT.ThetaPhiToX(Theta0, Phi0)
        MathLib.TangentPlane(X0, U, v)
        For dphi = 0 To 2 * Math.PI Step pmra
            costheta = Math.Cos(dphi)
            sintheta = Math.Sin(dphi)
            ' A point at distance RadRad from the centre in the tangent plane spanned by U and v.
            ' It samples the edge of the search circle.
            t.X = X0.X + RadRad * (costheta * U.X + sintheta * v.X)
            t.Y = X0.Y + RadRad * (costheta * U.Y + sintheta * v.Y)
            t.Z = X0.Z + RadRad * (costheta * U.Z + sintheta * v.Z)
            ACT.XtoThetaPhi(t, 1, Theta, Phi)
            rarad = Phi
            decrad = Math.PI / 2 - Theta
            DecBand = GetDecBand(MathLib.RadToDeg(decrad))

            ' When an edge point lies more than pi from the centre RA, it is shifted by 2*pi so
            ' each band's min and max stay one contiguous range. For centre 0.05 rad, a point at
            ' 6.25 rad becomes about -0.033 rad.
            If Math.Abs(rarad - RARad0) >= Math.PI Then
                If RARad0 < Math.PI And rarad >= Math.PI Then rarad = rarad - 2 * Math.PI
                If RARad0 >= Math.PI And rarad < Math.PI Then rarad = rarad + 2 * Math.PI
            End If
            RADeg0(DecBand) = Math.Min(RADeg0(DecBand), rarad)
            RADeg1(DecBand) = Math.Max(RADeg1(DecBand), rarad)
        Next

        REM make the dec limits
        REM
        decrad = Theta0 - RadRad
        If decrad <= 0 Then
            ' 572.9577951308232 is 10*180/pi, the number of 0.1 deg bands per radian. An overshoot
            ' of 0.01 rad past the north pole gives 5, so bands 1799 down to 1794 get the full RA
            ' range.
            idecmin = Int(-decrad * 572.9577951308232)
            For ip = 0 To Math.Min(idecmin, 1799)
                DecBand = 1799 - ip
                RADeg0(DecBand) = 0
                RADeg1(DecBand) = 2 * Math.PI
            Next
        End If

        ' An edge within 0.1 deg of the north pole also opens the top band to all RA, even if it
        ' does not cross the pole.
        If MathLib.RadToDeg(Math.Abs(decrad)) <= 0.1 Then
            DecBand = 1799
            RADeg0(DecBand) = 0
            RADeg1(DecBand) = 2 * Math.PI
        End If

        decrad = Theta0 + RadRad
        If decrad > Math.PI Then
            ' Past the south pole, in colatitude above pi, the bands counted up from 0 get the
            ' full RA range.
            idecmax = Int((decrad - Math.PI) * 572.9577951308232)
            For ip = 0 To Math.Min(idecmax, 1799)
                DecBand = ip
                RADeg0(DecBand) = 0
                RADeg1(DecBand) = 2 * Math.PI
            Next
        End If
        If MathLib.RadToDeg(Math.Abs(decrad - Math.PI)) <= 0.1 Then
            DecBand = 0
            RADeg0(DecBand) = 0
            RADeg1(DecBand) = 2 * Math.PI
        End If

        'need to make a suquare box in RA and DEC that encompasses the search circle
        'now make the RA limits

        For DecBand = 0 To 1799
            If RADeg0(DecBand) <> RADeg1(DecBand) Then
                ' The range wraps below RA 0, so it is read as two whole-degree spans. Min -2 deg
                ' and max 3 deg read degrees 358 to 360, then 0 to 4.
                If RADeg0(DecBand) < 0 Then
                    ra1 = Int(360 + MathLib.RadToDeg(RADeg0(DecBand)))
                    ra2 = 360
                    ReadGaiaDR2SubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                    ra1 = 0
                    ra2 = 1 + Int(MathLib.RadToDeg(RADeg1(DecBand)))
                    If ra2 > 360 Then ra2 = 360
                    ReadGaiaDR2SubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                End If

                ' The range wraps above 360 deg, so it is read as two spans, the second from 0 to
                ' one degree past max - 360.
                If RADeg1(DecBand) > (2 * Math.PI) Then
                    ra1 = Int(MathLib.RadToDeg(RADeg0(DecBand)))
                    ra2 = 360
                    ReadGaiaDR2SubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                    ra1 = 0
                    ra2 = 1 + Int(MathLib.RadToDeg(RADeg1(DecBand)) - 360)
                    If ra2 > 360 Then ra2 = 360
                    ReadGaiaDR2SubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                End If

                ' No wrap. The low end is floored to a whole degree and the high end is raised by
                ' one, so the degree grid covers the whole range.
                If RADeg0(DecBand) >= 0 And RADeg1(DecBand) <= (2 * Math.PI) Then
                    ra1 = Int(MathLib.RadToDeg((RADeg0(DecBand))))
                    ra2 = 1 + Int(MathLib.RadToDeg(RADeg1(DecBand)))
                    If ra2 > 360 Then ra2 = 360
                    ReadGaiaDR2SubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                End If
            End If
        Next

        REM cull Tcat to catalog subject to the search radius
        REM
        NumCat = 0
        ' ic counts every star ReadGaiaDR2SubCat found, including those dropped for lack of room
        ' in Tcat, so the loop is capped at Tcat's last index.
        For ip = 0 To Math.Min(ic - 1, 250000)
            If NumCat < Cat.Length Then
                ' Each candidate is written into slot NumCat, but NumCat advances only if the star
                ' is inside the radius and under MaxStars. A rejected star is overwritten by the
                ' next one.
                Cat(NumCat) = Tcat(ip)
                ' The radius test uses catalog positions with no proper-motion correction.
                rarad = MathLib.DegToRad(Tcat(ip).RA)
                decrad = MathLib.DegToRad(Tcat(ip).Dec)

                If MathLib.ArcLengthRADec(RARad0, DecRad0, rarad, decrad) < RadRad And NumCat < MaxStars Then
                    NumCat += 1
                End If
            End If

        Next

    End Sub

    Public Shared Sub SortCatByDec(ByRef Cat() As GaiaDR2Type, ByVal NumCat As Integer)

        Dim gap As Long
        Dim i As Long
        Dim j As Long
        Dim TEMP As GaiaDR2Type

        REM sorts the array Cat. on exit, the records are sorted in increasing Dec

        gap = NumCat \ 2
        Do Until gap = 0

            For i = gap To NumCat - 1
                j = i - gap
                If Cat(j).Dec > Cat(i).Dec Then
                    TEMP = Cat(j)
                    Cat(j) = Cat(i)
                    Cat(i) = TEMP
                    If gap = 1 AndAlso j > 0 Then i = j - 1
                End If
            Next i
            gap = Int(gap / 1.3)
        Loop

    End Sub

    Public Shared Sub SortCatByMag(ByRef Cat() As GaiaDR2Type, ByVal NumCat As Integer)

        Dim gap As Long
        Dim i As Long
        Dim j As Long
        Dim TEMP As GaiaDR2Type

        REM sorts the array Cat. on exit, the records are sorted in increasing magnitude, Gmag

        If NumCat = 1 Then Exit Sub
        gap = (NumCat - 1) \ 2
        Do Until gap = 0

            For i = gap To NumCat - 1
                j = i - gap
                If Cat(j).Gmag > Cat(i).Gmag Then
                    TEMP = Cat(j)
                    Cat(j) = Cat(i)
                    Cat(i) = TEMP
                    If gap = 1 AndAlso j > 0 Then i = j - 1
                End If
            Next i
            gap = Int(gap / 1.3)
        Loop

        REM sort final two stars: the above routine doesn't quite get it right
        REM
        j = 0
        i = 1
        ' With two records the starting gap is 0 and the loop never runs. This compare is what
        ' orders a two-record array.
        If Cat(j).Gmag > Cat(i).Gmag Then
            TEMP = Cat(j)
            Cat(j) = Cat(i)
            Cat(i) = TEMP
        End If

    End Sub

    Public Shared Sub SortUDcatByMag(ByRef Cat() As GaiaDR2.UDCatType, ByVal NumCat As Integer)

        Dim gap As Long
        Dim i As Long
        Dim j As Long
        Dim TEMP As GaiaDR2.UDCatType

        REM sorts the array Cat. on exit, the records are sorted in increasing magnitude, Gmag

        If NumCat = 1 Then Exit Sub
        gap = (NumCat - 1) \ 2
        Do Until gap = 0

            For i = gap To NumCat - 1
                j = i - gap
                If Cat(j).Magint > Cat(i).Magint Then
                    TEMP = Cat(j)
                    Cat(j) = Cat(i)
                    Cat(i) = TEMP
                    If gap = 1 AndAlso j > 0 Then i = j - 1
                End If
            Next i
            gap = Int(gap / 1.3)
        Loop

        REM sort final two stars: the above routine doesn't quite get it right
        REM
        j = 0
        i = 1
        ' With two records the starting gap is 0, so only this compare orders them.
        If Cat(j).Magint > Cat(i).Magint Then
            TEMP = Cat(j)
            Cat(j) = Cat(i)
            Cat(i) = TEMP
        End If

    End Sub

    Public Shared Function FindQuintIndex(ByVal Quint() As QuintType, ByVal NumQuint As Integer, ByVal D34 As Double) As Integer

        Dim i1 As Integer
        Dim i2 As Integer
        Dim i As Integer
        Dim found As Boolean

        REM quintiplets are ordered by D34 
        REM
        i1 = 0
        i2 = NumQuint - 1
        ' Binary search on an array sorted by ascending D34, as SortQuintsByD34 leaves it. D34
        ' must be in the same units, 16000 times the distance ratio.
        i = Math.Floor(NumQuint / 2)
        found = False
        Do Until found
            If Quint(i).D34 > D34 Then
                i2 = i
                i = CInt((i1 + i2) / 2)
                ' The loop ends once i2 - i1 <= 1. CInt rounds halves to even, so the result is
                ' whichever of the two neighbouring positions is even, not always the lower one.
                If i = i2 Or i = i1 Then found = True
            Else
                i1 = i
                i = CInt((i1 + i2) / 2)
                If i = i2 Or i = i1 Then found = True
            End If
        Loop

        FindQuintIndex = i

    End Function

    Public Shared Function MakeQuint(ByVal Star() As MathLib.Vect2, ByVal SeqNum() As UInteger) As QuintType

        Dim Q As QuintType
        Dim c As MathLib.Vect2
        Dim D(0 To 4) As Double
        Dim Ord(0 To 4) As Integer
        Dim d31 As Double
        Dim temp As Double

        'this takes the 5 stars and returns a quintuplet containing info about the locations of the centroid of the 5stars, and the distance
        'between them
        'Star(i) is the ith star of the quint
        'Ord(i) contains the distance ordering: after ordering, element 0 is closest to the center, 1 the next, etc
        'D(i) is the distance of star i from the center
        For i As Integer = 0 To 4
            Ord(i) = i
        Next

        For i As Integer = 0 To 4
            c.X += Star(i).X
            c.Y += Star(i).Y
        Next
        c.X = c.X / 5
        c.Y = c.Y / 5

        'now get the distances
        For i As Integer = 0 To 4
            D(i) = Math.Sqrt((Star(i).X - c.X) * (Star(i).X - c.X) + (Star(i).Y - c.Y) * (Star(i).Y - c.Y))
        Next

        'now sort in order of distance from the center
        If D(0) > D(1) Then Swap(0, 1, D, Ord)
        ' Together with the compare above, these make five alternating rounds of odd-even
        ' transposition, which fully order five values. Each swap moves Ord with D, so Ord(0) ends
        ' up as the star nearest the centroid.
        If D(2) > D(3) Then Swap(2, 3, D, Ord)
        If D(1) > D(2) Then Swap(1, 2, D, Ord)
        If D(3) > D(4) Then Swap(3, 4, D, Ord)
        If D(0) > D(1) Then Swap(0, 1, D, Ord)
        If D(2) > D(3) Then Swap(2, 3, D, Ord)
        If D(1) > D(2) Then Swap(1, 2, D, Ord)
        If D(3) > D(4) Then Swap(3, 4, D, Ord)
        If D(0) > D(1) Then Swap(0, 1, D, Ord)
        If D(2) > D(3) Then Swap(2, 3, D, Ord)

        REM now we can get the details
        REM
        d31 = D(4)
        ' Dividing by the largest distance makes the pattern independent of scale. D(4) becomes 1,
        ' and if all five stars coincide d31 is zero.
        For i As Integer = 0 To 4
            D(i) = D(i) / d31
        Next
        ' D(2) and D(3) are at most 1, so scaling by 32000 stays inside Short. D(2) = 0.5 gives
        ' 16000.
        Q.D2 = CShort(32000 * D(2))
        Q.D3 = CShort(32000 * D(3))

        temp = Math.Sqrt((Star(Ord(2)).X - Star(Ord(3)).X) * (Star(Ord(2)).X - Star(Ord(3)).X) + (Star(Ord(2)).Y - Star(Ord(3)).Y) * (Star(Ord(2)).Y - Star(Ord(3)).Y)) / d31
        ' Two stars each within d31 of the centroid are at most 2*d31 apart. That is why this uses
        ' 16000, not 32000, so that 2 maps to 32000 and still fits in Short.
        Q.D23 = CShort(16000 * temp)

        temp = Math.Sqrt((Star(Ord(2)).X - Star(Ord(4)).X) * (Star(Ord(2)).X - Star(Ord(4)).X) + (Star(Ord(2)).Y - Star(Ord(4)).Y) * (Star(Ord(2)).Y - Star(Ord(4)).Y)) / d31
        Q.D24 = CShort(16000 * temp)

        temp = Math.Sqrt((Star(Ord(3)).X - Star(Ord(4)).X) * (Star(Ord(3)).X - Star(Ord(4)).X) + (Star(Ord(3)).Y - Star(Ord(4)).Y) * (Star(Ord(3)).Y - Star(Ord(4)).Y)) / d31
        Q.D34 = CShort(16000 * temp)

        ' The sequence numbers follow the distance order, nearest star first.
        Q.S0 = SeqNum(Ord(0))
        Q.S1 = SeqNum(Ord(1))
        Q.S2 = SeqNum(Ord(2))
        Q.S3 = SeqNum(Ord(3))
        Q.S4 = SeqNum(Ord(4))

        MakeQuint = Q

    End Function

    Private Shared Sub Swap(ByVal k1 As Integer, ByVal k2 As Integer, ByRef Dist() As Double, ByRef Num() As Integer)
        Dim temp As Double
        Dim templ As UInteger
        temp = Dist(k1)
        Dist(k1) = Dist(k2)
        Dist(k2) = temp

        templ = Num(k1)
        Num(k1) = Num(k2)
        Num(k2) = templ
    End Sub

    ''' <summary>
    ''' Euclidean distance between the five scaled fields. Each field lies between 0 and 32000, so
    ''' the Short differences fit before CDbl widens them.
    ''' </summary>
    Public Shared Function QuintDist(ByVal P1 As QuintType, ByVal P2 As QuintType) As Double

        Dim temp As Double

        REM this calculates the distance between two quintets
        REM 
        temp += CDbl(P1.D2 - P2.D2) * CDbl(P1.D2 - P2.D2)
        temp += CDbl(P1.D3 - P2.D3) * CDbl(P1.D3 - P2.D3)
        temp += CDbl(P1.D23 - P2.D23) * CDbl(P1.D23 - P2.D23)
        temp += CDbl(P1.D24 - P2.D24) * CDbl(P1.D24 - P2.D24)
        temp += CDbl(P1.D34 - P2.D34) * CDbl(P1.D34 - P2.D34)

        QuintDist = Math.Sqrt(temp)

    End Function

    Public Shared Sub SortQuintsByD34(ByRef Q() As QuintType, ByVal NumQuints As Integer)

        Dim gap As Long
        Dim i As Long
        Dim j As Long
        Dim TEMP As QuintType

        REM sorts the array Q. on exit, the records are sorted in increasing D34

        gap = NumQuints \ 2

        Do Until gap = 0

            For i = gap To NumQuints - 1
                j = i - gap
                If Q(j).D34 > Q(i).D34 Then
                    TEMP = Q(j)
                    Q(j) = Q(i)
                    Q(i) = TEMP
                    If gap = 1 AndAlso j > 0 Then i = j - 1
                End If
            Next i
            gap = Int(gap / 1.3)
        Loop

    End Sub

    Public Shared Function AffineMatch5(ByVal PlateArray() As MathLib.Vect2, ByVal CatArray() As MathLib.Vect2, ByRef Aff As MathLib.AffineType, ByRef RMS As Double, Optional ByVal MaxErrorRatio As Double = 1) As Boolean

        REM this tries to match the point set ObsArray on the plate to those in CatArray
        REM
        REM on entry, PlateArray() and CatArray() are arrays of the 5 best matches on either set according to the plate constants
        REM PlateArray() is from the image and CatArray() is from the catalog predictions
        REM 
        REM 
        Dim temp As Double

        REM Find the best affine transformation fit between all
        REM combos of Plate to Catalog array
        REM 
        RMS = MathLib.AffineFit0(PlateArray, CatArray, 5, Aff)

        REM fit quality criteria: conditions on alpha, beta gamma. All should be pretty clode to 1 
        temp = Math.Abs(Math.Abs(Aff.Beta) - 1)
        ' Passes when |Beta| is within 0.02*MaxErrorRatio of 1 and |Gamma| is below
        ' 0.02*MaxErrorRatio. Otherwise the result stays False. Aff and RMS are returned either
        ' way.
        If temp < 0.02 * MaxErrorRatio Then
            temp = Math.Abs(Aff.Gamma)
            If temp < 0.02 * MaxErrorRatio Then AffineMatch5 = True
        Else
            'match failed. Returns Aff and RMS with accumulated values
            AffineMatch5 = False
        End If

    End Function

#Region "UDCat"

    REM #### UDCAT ROUTINES BEGIN HERE

    Public Shared Sub MakeGaiaUDIndexFile()

        Dim IndexArray(0 To 1799, 0 To 360) As Integer
        Dim FN As String

        REM define a resolutuon of 1 degree in ra so index ra range by integers
        REM
        Dim UDCat(0 To 1) As UDCatType
        Dim NumRecUD As Integer
        Dim RA2, ratot As Integer
        Dim ratemp As Integer
        Dim Band As Integer

        Dim ra As Double
        Dim recnum As Integer
        Dim recnumall As Integer

        FN = UDcatDir & "\" & "Index.UDcat"

        For Band = 0 To 1799 'go through one band at a time

            ReadUDFile(UDcatDir & "\" & MakeUDFileNameFromBand(Band), UDCat, NumRecUD)

            recnumall = recnumall + NumRecUD
            IndexArray(Band, 0) = 0 'start at the beginncing of the file for this band
            ' Unlike degrees 0 to 359, entry 360 holds the last record number, not the count.
            IndexArray(Band, 360) = NumRecUD - 1 'end at the end for this band

            For recnum = 1 To NumRecUD - 1
                Dim raprev As Double = UDCat(recnum - 1).RAint / 10 ^ 7
                ra = UDCat(recnum).RAint / 10 ^ 7

                ratemp = CInt(Int(raprev))
                RA2 = CInt(Int(ra))
                ' Marks the first record whose whole-degree RA is above the previous record's. The
                ' band file must be sorted by ascending RA.
                If ratemp < RA2 Then IndexArray(Band, RA2) = recnum 'record right after a 1 deg boundary

            Next

            ' A degree with no first record takes the previous degree's value. Its read range then
            ' starts earlier, which only widens the read.
            For ratot = 1 To 359
                If IndexArray(Band, ratot) = 0 Then IndexArray(Band, ratot) = IndexArray(Band, ratot - 1)
            Next
        Next

        Dim i As Integer
        Dim j As Integer
        Dim FS As System.IO.FileStream
        Dim BW As System.IO.BinaryWriter

        FS = New System.IO.FileStream(FN, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        BW = New System.IO.BinaryWriter(FS)

        ' Written band by band, 361 Int32 values per band: 1800*361*4 = 2599200 bytes, in the
        ' order ReadUDIndex reads them.
        For i = 0 To 1799
            For j = 0 To 360
                BW.Write(IndexArray(i, j))
            Next j
        Next i

        BW.Close()
        FS.Close()

    End Sub

    Public Shared Sub ReadUDIndex()

        Dim FileName As String
        Dim FBase As String

        Dim FS As System.IO.FileStream
        Dim BR As System.IO.BinaryReader

        Dim iband As Integer
        Dim Rec As Integer

        REM read file into index
        REM

        REM open file
        FBase = "Index.UDcat"
        FileName = UDcatDir & "\" & FBase
        FS = New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
        BR = New System.IO.BinaryReader(FS)
        REM read it in
        For iband = 0 To 1799  'go through one band at a time
            ' MakeUDCatSeqNum is called after this, so sequence numbers always come from the
            ' current file sizes, not from the index.
            For Rec = 0 To 360
                UDIndex(iband, Rec) = BR.ReadInt32
            Next
        Next

        BR.Close()
        FS.Close()

        REM extract sequence numbers estimate from the first record in each band
        REM
        MakeUDCatSeqNum()

    End Sub

    Public Shared Function ReadUDRecordBySeqNum(ByVal SeqNum As Integer) As UDCatType

        Dim FileName As String
        Dim B As Integer
        Dim R As Integer
        Dim i As Integer
        Dim found As Boolean

        ' UDSeqNum(10) = 0 is taken to mean the starts have not been built yet.
        If UDSeqNum(10) = 0 Then
            MakeUDCatSeqNum()
        End If

        'find the band based on the sequence number
        found = False
        i = -1
        'Find the sequence number in seq number array that it corresponds to
        Do Until found Or i = 1799
            i += 1
            ' OrElse stops before UDSeqNum(1800) is read; that array's last index is 1799.
            If SeqNum >= UDSeqNum(i) And (i = 1799 OrElse SeqNum < UDSeqNum(i + 1)) Then
                found = True
            End If
        Loop

        'return an empty record if an invalid seqnum
        If Not found Then
            ReadUDRecordBySeqNum = Nothing
            Exit Function
        End If

        'interpret as band
        B = i

        'interpret as record number in UDCAT file
        R = SeqNum - UDSeqNum(i)

        'get file name and then read record
        FileName = MakeUDFileNameFromBand(B)
        ReadUDRecordBySeqNum = ReadUDRecord(B, R)

    End Function

    Public Shared Sub ReadUDSubCat(ByVal Band As Integer, ByVal RADeg0 As Integer, ByVal RADeg1 As Integer, ByVal MagLim As Double, ByRef Cat() As GaiaDR2.UDCatType, ByRef NumCat As Integer)

        Dim Rec0, rec1 As Integer
        Dim temp(0 To 1) As GaiaDR2.UDCatType
        Dim i, ic, itot As Integer

        REM this reads the UDCat in band Band between RADeg0 and RADeg1 (deg)
        REM down to magnitude MagLim, and appends the result to Cat.
        REM Cat must be dimensioned by the calling program to be large enough to handle the max number of stars that the calling program will deal with.
        REM
        REM the output NumCat indicates how many stars are in the region of interest on exit.

        If UDIndex(10, 10) = 0 Then ReadUDIndex()

        ' The same one-record padding as ReadGaiaDR2SubCat. UDIndex(10, 10) = 0 is taken to mean
        ' the index is not loaded.
        Rec0 = UDIndex(Band, RADeg0) - 1
        If Rec0 < 0 Then Rec0 = 0
        rec1 = UDIndex(Band, RADeg1) + 1

        REM read in sub band catalog
        ic = ReadUDRecords(Band, temp, Rec0, rec1, MagLim)

        'tack it onto the catalog
        For i = 0 To ic - 1
            itot = i + NumCat
            ' Overflow past Cat's length is dropped but still counted in NumCat.
            If itot < Cat.Length Then Cat(itot) = temp(i)
        Next
        NumCat += ic

    End Sub

    Public Shared Function ReadUDRecords(ByVal Band As Integer, ByRef Cat() As GaiaDR2.UDCatType, ByVal Rec0 As Integer, ByVal Rec1 As Integer, Optional MagLim As Double = 99) As Integer

        REM read UDCAT records in a BAND

        Dim Fname As String
        Dim fbase As String
        Dim FS As System.IO.FileStream
        Dim br As System.IO.BinaryReader
        Dim FI As System.IO.FileInfo
        Dim Temp As GaiaDR2.UDCatType
        Dim NumFileRec As Integer
        Dim rec0a, rec1a As Integer
        Dim numrec As Integer
        Dim j As Integer
        Dim i As Integer

        REM this reads a range of records from a UDcat file
        REM
        REM returns the number of records actually read in, given the magnitude limit and band size

        fbase = MakeUDFileNameFromBand(Band)
        Fname = UDcatDir & "\" & fbase

        FI = New System.IO.FileInfo(Fname)
        NumFileRec = CInt(FI.Length / NumBytesPerUDCat)

        rec0a = Rec0
        rec1a = Rec1

        If rec1a > NumFileRec - 1 Then rec1a = NumFileRec - 1
        If rec0a > rec1a Then rec0a = rec1a
        If rec0a < 0 Then rec0a = 0

        numrec = rec1a - rec0a + 1

        ReDim Cat(0 To numrec)

        FS = New System.IO.FileStream(Fname, IO.FileMode.Open, IO.FileAccess.Read)
        br = New System.IO.BinaryReader(FS)
        br.BaseStream.Seek(rec0a * NumBytesPerUDCat, IO.SeekOrigin.Begin)

        j = 0
        For i = 0 To numrec - 1

            ' SeqNum comes from UDSeqNum, not from the file. Before MakeUDCatSeqNum has run,
            ' UDSeqNum is all zeros and SeqNum is only the record number within the band.
            Temp.SeqNum = UDSeqNum(Band) + rec0a + i
            Temp.RAint = br.ReadUInt32
            Temp.Decint = br.ReadInt32
            Temp.PMRAint = br.ReadInt16
            Temp.PMDecint = br.ReadInt16
            ' Reads the five stored fields, 14 bytes. Records with Magint 0 are skipped below,
            ' together with those fainter than MagLim.
            Temp.Magint = br.ReadInt16

            REM since we put in a lot of garbage at first...
            If (Temp.Magint / 1000) <= MagLim And Temp.Magint > 0 Then
                Cat(j) = Temp
                j += 1

            End If

        Next

        br.Close()
        FS.Close()

        Return j

    End Function

    Public Shared Function ReadUDRecord(ByVal Band As Integer, ByVal RecNum As Integer) As UDCatType

        Dim Fname As String
        Dim fbase As String
        Dim FS As System.IO.FileStream
        Dim br As System.IO.BinaryReader
        Dim FI As System.IO.FileInfo
        Dim Temp As UDCatType
        Dim NumRec As Integer

        REM this reads a record from a UDcat file

        fbase = MakeUDFileNameFromBand(Band)
        Fname = UDcatDir & "\" & fbase

        FI = New System.IO.FileInfo(Fname)
        NumRec = CInt(FI.Length / NumBytesPerUDCat)

        If (RecNum < 0) Or (RecNum > NumRec - 1) Then
            ReadUDRecord = Nothing
            Exit Function
        End If

        FS = New System.IO.FileStream(Fname, IO.FileMode.Open, IO.FileAccess.Read)
        br = New System.IO.BinaryReader(FS)
        br.BaseStream.Seek(RecNum * NumBytesPerUDCat, IO.SeekOrigin.Begin)

        Temp.SeqNum = UDSeqNum(Band) + RecNum
        Temp.RAint = br.ReadUInt32
        Temp.Decint = br.ReadInt32
        Temp.PMRAint = br.ReadInt16
        Temp.PMDecint = br.ReadInt16
        Temp.Magint = br.ReadInt16

        br.Close()
        FS.Close()

        Return Temp

    End Function

    Public Shared Sub MakeLocalUDCatalog(ByVal RARad0 As Double, ByVal DecRad0 As Double, ByVal RadRad As Double, ByVal MagLim As Double, ByRef Cat() As GaiaDR2.UDCatType, ByRef NumCat As Integer, ByVal MaxStars As Integer)

        REM this reads the UDCat in the vicinity of RA0,Dec0
        REM to within angular radius Radius, out to magnitude MagLim, and returns the result in Cat.
        REM Cat is dimensioned here to hold MaxStars stars.
        REM
        REM partial records are not read in, just ones entirely contained within the magnitude and search radius. This means stars near the edge of the radius may be excluded from the catalog.
        REM region.
        REM
        REM the output NumCat indicates how many stars are in the region of interest on exit.

        Dim Theta0 As Double
        Dim Theta As Double
        Dim Phi0 As Double
        Dim Phi As Double
        Dim X0, v, U As MathLib.Vect3
        Dim t As MathLib.Vect3
        Dim costheta, sintheta As Double
        Dim RADeg0(0 To 1800) As Double
        Dim RADeg1(0 To 1799) As Double
        Dim decrad As Double
        Dim pmra As Double
        Dim rarad As Double
        Dim dphi As Double
        Dim DecBand As Integer
        Dim idecmin As Integer
        Dim idecmax As Integer
        Dim i As Integer
        Dim ip As Integer
        Dim ic As Integer
        Dim ra1 As Integer
        Dim ra2 As Integer
        Dim Tcat(0 To 250000) As GaiaDR2.UDCatType


        ' Replaces the caller's array with MaxStars + 1 slots.
        ReDim Cat(0 To MaxStars)

        REM make the ra ranges to look at: default is full range 0 to 360
        REM in some cases (i.e. dec near the pole), not all of this range will be needed but it will do no harm to overestimate it (except a little extra time)

        If RARad0 >= 2 * Math.PI Then RARad0 = RARad0 - 2 * Math.PI
        If RARad0 < 0 Then RARad0 = RARad0 + 2 * Math.PI

        For i = 0 To 1799
            RADeg0(i) = RARad0
            RADeg1(i) = RARad0
        Next

        pmra = 0.0005 / RadRad
        If pmra > 0.005 Then pmra = 0.005

        REM calulatethe ra limits
        REM
        Theta0 = Math.PI / 2 - DecRad0
        Phi0 = RARad0
        X0 = ACT.ThetaPhiToX(Theta0, Phi0)
        MathLib.TangentPlane(X0, U, v)
        ' Same edge sampling, wrap handling and pole widening as MakeGaiaDR2Catalog.
        For dphi = 0 To 2 * Math.PI Step pmra
            costheta = Math.Cos(dphi)
            sintheta = Math.Sin(dphi)
            t.X = X0.X + RadRad * (costheta * U.X + sintheta * v.X)
            t.Y = X0.Y + RadRad * (costheta * U.Y + sintheta * v.Y)
            t.Z = X0.Z + RadRad * (costheta * U.Z + sintheta * v.Z)
            ACT.XtoThetaPhi(t, 1, Theta, Phi)
            rarad = Phi
            decrad = Math.PI / 2 - Theta
            DecBand = GetDecBand(MathLib.RadToDeg(decrad))

            If Math.Abs(rarad - RARad0) >= Math.PI Then
                If RARad0 < Math.PI And rarad >= Math.PI Then rarad = rarad - 2 * Math.PI
                If RARad0 >= Math.PI And rarad < Math.PI Then rarad = rarad + 2 * Math.PI
            End If
            RADeg0(DecBand) = Math.Min(RADeg0(DecBand), rarad)
            RADeg1(DecBand) = Math.Max(RADeg1(DecBand), rarad)
        Next

        REM make the dec limits
        REM
        decrad = Theta0 - RadRad
        If decrad <= 0 Then
            idecmin = Int(-decrad * 572.9577951308232)
            For ip = 0 To Math.Min(idecmin, 1799)
                DecBand = 1799 - ip
                RADeg0(DecBand) = 0
                RADeg1(DecBand) = 2 * Math.PI
            Next
        End If

        If MathLib.RadToDeg(Math.Abs(decrad)) <= 0.1 Then
            DecBand = 1799
            RADeg0(DecBand) = 0
            RADeg1(DecBand) = 2 * Math.PI
        End If

        decrad = Theta0 + RadRad
        If decrad > Math.PI Then
            idecmax = Int((decrad - Math.PI) * 572.9577951308232)
            For ip = 0 To Math.Min(idecmax, 1799)
                DecBand = ip
                RADeg0(DecBand) = 0
                RADeg1(DecBand) = 2 * Math.PI
            Next
        End If
        If MathLib.RadToDeg(Math.Abs(decrad - Math.PI)) <= 0.1 Then
            DecBand = 0
            RADeg0(DecBand) = 0
            RADeg1(DecBand) = 2 * Math.PI
        End If

        'need to make a suquare box in RA and DEC that encompasses the search circle
        'now make the RA limits

        For DecBand = 0 To 1799
            If RADeg0(DecBand) <> RADeg1(DecBand) Then
                If RADeg0(DecBand) < 0 Then
                    ra1 = Int(360 + MathLib.RadToDeg(RADeg0(DecBand)))
                    ra2 = 360
                    ReadUDSubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                    ra1 = 0
                    ra2 = 1 + Int(MathLib.RadToDeg(RADeg1(DecBand)))
                    If ra2 > 360 Then ra2 = 360
                    ReadUDSubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                End If

                If RADeg1(DecBand) > (2 * Math.PI) Then
                    ra1 = Int(MathLib.RadToDeg(RADeg0(DecBand)))
                    ra2 = 360
                    ReadUDSubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                    ra1 = 0
                    ra2 = 1 + Int(MathLib.RadToDeg(RADeg1(DecBand)) - 360)
                    If ra2 > 360 Then ra2 = 360
                    ReadUDSubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                End If

                If RADeg0(DecBand) >= 0 And RADeg1(DecBand) <= (2 * Math.PI) Then
                    ra1 = Int(MathLib.RadToDeg((RADeg0(DecBand))))
                    ra2 = 1 + Int(MathLib.RadToDeg(RADeg1(DecBand)))
                    If ra2 > 360 Then ra2 = 360
                    ReadUDSubCat(DecBand, ra1, ra2, MagLim, Tcat, ic)
                End If
            End If
        Next

        REM cull Tcat to catalog subject to the search radius
        REM
        NumCat = 0
        For ip = 0 To Math.Min(ic - 1, 250000)
            If NumCat <= Cat.Length Then
                Cat(NumCat) = Tcat(ip)
                ' Uses stored positions at the catalog epoch, with no proper-motion correction.
                rarad = MathLib.DegToRad(Tcat(ip).RAint / 10 ^ 7)
                decrad = MathLib.DegToRad(Tcat(ip).Decint / 10 ^ 7)

                If MathLib.ArcLengthRADec(RARad0, DecRad0, rarad, decrad) < RadRad And NumCat < MaxStars Then
                    NumCat += 1
                End If
            End If

        Next

    End Sub

    Public Shared Function MakeUDCatSeqNum() As Integer

        Dim fname As String
        Dim numrec As Integer

        Dim Tot As Integer
        Dim iband As Integer


        Tot = 0
        For iband = 0 To 1799
            fname = UDcatDir & "\" & MakeUDFileNameFromBand(iband)
            Dim fi As New System.IO.FileInfo(fname)
            ' FileInfo.Length throws for a missing file, so every band file from 0000 to 1799 must
            ' exist.
            numrec = CInt(fi.Length / NumBytesPerUDCat)
            ' Each band starts where the previous band's count ends. If band 0 holds 1000 records
            ' and band 1 holds 800, then UDSeqNum(1) = 1000 and UDSeqNum(2) = 1800. Changing the
            ' size of any band file renumbers every star in later bands.
            UDSeqNum(iband) = Tot
            Tot = Tot + numrec

        Next

        Return Tot

    End Function


#End Region




End Class
