Imports ValleRa.MathLib

Public Class KepLib
    Public Structure TychoSAOType
        Public SeqNum As Integer
        Public Tyc1 As Short
        Public Tyc2 As Short
        Public Tyc3 As Byte
        Public SAONum As Integer 'SAO number, if it exists  (otherwise = 0)
        Public RAmAS As Integer  '<RA>  and <Dec> at epoch 2000 and equinox J2000 in milliarcseconds
        Public DecmAS As Integer
        Public VMag As Short    'visual magnitude
        Public BMV As Short 'Bt - Vt color
        Public RAPM As Short 'Proper motion in RA * cos (dec)
        Public DecPM As Short 'Proper motion in Dec
        Public SpecType As Byte 'spectral type
        Public Flags As Byte		'Flag for Tycho and SAO = 1, for Tycho only = 2
    End Structure

    Public Shared Function IsBS(ByVal Tyc As TychoSAOType) As Boolean

        ' True whenever bit 0 of Flags is set, so flag 1 gives True and 2 gives False.
        If (Tyc.Flags And 1) > 0 Then IsBS = True Else IsBS = False
    End Function
    Public Shared Function TycToStrDeg(ByVal Tyc As TychoSAOType) As String

        Dim RADeg As Double
        Dim DecDeg As Double
        RADeg = Tyc.RAmAS / (3600 * 1000)
        DecDeg = Tyc.DecmAS / (3600 * 1000)
        Return Tyc.SeqNum & "  " & Math.Round(RADeg, 6) & "  " & Math.Round(DecDeg, 6) & "  " & Tyc.RAPM & "  " & Tyc.DecPM & "      " & Tyc.VMag & "  " & Tyc.BMV & "  " & Tyc.Tyc1 & "-" & Tyc.Tyc2 & "-" & Tyc.Tyc3 & "  " & Tyc.SAONum & "  " & Tyc.SpecType & "  " & Tyc.Flags
    End Function

    Private Const DirectoryTycho As String = "\TychoSAO\"
    Public Shared KeplerDirectory = "C:\Users\Observer\Documents\Kepler"
    ''' <summary>
    ''' Field sizes in read order are 4+2+2+1+4+4+4+2+2+2+2+1+1 = 31 bytes; every reader and Seek
    ''' depends on this order and count.
    ''' </summary>
    Public Const NumBytesPerTychoSAO = 31


    Public Shared Function GetTycFileName(ByVal Zone As Integer) As String
        'KeplerDirectory\TychoSAO\ZNNN.tyc
        'Data in zone NNN

        Dim FileName As String

        ' Str puts a space before non-negative numbers, which Trim removes; the two pads give
        ' three digits, e.g. zone 7 gives Z007.tyc.
        FileName = Trim(Str(Zone))
        If Len(FileName) < 3 Then FileName = "0" + FileName
        If Len(FileName) < 3 Then FileName = "0" + FileName
        FileName = "Z" & FileName & ".tyc"
        Return (FileName)

    End Function

    Public Shared Sub SortRATychoSAO(ByVal Tyc() As TychoSAOType, ByVal NumCat As Integer)
        'shell sort follows
        Dim Gap As Long
        Dim I As Long, J As Long
        Dim TempTyc As TychoSAOType
        Gap = NumCat \ 2
        Do Until Gap = 0
            For I = Gap To NumCat - 1 'interval = gap
                J = I - Gap 'compare with the element one gap back
                If Tyc(J).RAmAS > Tyc(I).RAmAS Then
                    TempTyc = Tyc(J)
                    Tyc(J) = Tyc(I)
                    Tyc(I) = TempTyc
                    If Gap = 1 And J > 0 Then I = J - 1
                End If
            Next I
            ' The gap shrinks by 1.3 each pass, e.g. 100, 76, 58, ... 2, 1, then Int(1 / 1.3) = 0
            ' ends the loop. With NumCat below 2 the gap starts at 0 and nothing is sorted.
            Gap = Int(Gap / 1.3)
        Loop
    End Sub

    Public Shared Sub WriteTycFile(ByVal FileName As String, ByRef Tyc() As TychoSAOType, ByVal NumRec As Integer)

        Dim I As Integer
        Dim F As Integer
        Dim Directory As String
        F = FreeFile()
        Directory = KeplerDirectory & DirectoryTycho & FileName
        If System.IO.File.Exists(Directory) Then System.IO.File.Delete(Directory)
        FileOpen(F, Directory, OpenMode.Binary, OpenAccess.Write)
        For I = 0 To NumRec - 1
            FilePut(F, Tyc(I))
        Next I
        FileClose(F)


    End Sub
    Public Shared Function ReadTycFile(ByVal FileName As String, ByRef Tyc() As TychoSAOType) As Integer

        'Reads entire file
        'returns the number of stars in the file

        Dim I As Integer
        Dim Directory As String
        Dim NumRec As Integer
        Dim ByteStream As System.IO.BinaryReader
        Dim NextRec As TychoSAOType
        Dim FS As System.IO.FileStream
        Dim FInfo As System.IO.FileInfo


        Directory = KeplerDirectory & DirectoryTycho & FileName
        FInfo = New System.IO.FileInfo(Directory)
        ' Assumes the file length is a whole multiple of 31 bytes.
        NumRec = CInt(FInfo.Length / NumBytesPerTychoSAO)
        ' ReDim gives NumRec + 1 elements; the last stays empty.
        ReDim Tyc(NumRec)

        FS = New System.IO.FileStream(Directory, IO.FileMode.Open, System.IO.FileAccess.Read)
        ByteStream = New IO.BinaryReader(FS)
        ByteStream.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        For I = 0 To NumRec - 1
            NextRec.SeqNum = ByteStream.ReadInt32
            NextRec.Tyc1 = ByteStream.ReadInt16
            NextRec.Tyc2 = ByteStream.ReadInt16
            NextRec.Tyc3 = ByteStream.ReadByte
            NextRec.SAONum = ByteStream.ReadInt32
            NextRec.RAmAS = ByteStream.ReadInt32
            NextRec.DecmAS = ByteStream.ReadInt32
            NextRec.VMag = ByteStream.ReadInt16
            NextRec.BMV = ByteStream.ReadInt16
            NextRec.RAPM = ByteStream.ReadInt16
            NextRec.DecPM = ByteStream.ReadInt16
            NextRec.SpecType = ByteStream.ReadByte
            NextRec.Flags = ByteStream.ReadByte
            Tyc(I) = NextRec
        Next I

        ByteStream.Close()
        FS.Close()

        Return (NumRec)

    End Function
    Public Shared Function ReadTycRecords(ByVal FileName As String, ByRef Tyc() As TychoSAOType, ByVal Rec0 As Integer, _
                                          ByVal Rec1 As Integer, Optional ByVal MagLim As Integer = 99999) As Integer

        'Reads records between and including Rec0 and Rec1
        'returns the number of stars stored
        'if any stars have a magnitude > MagLim, their record is discarded (not stored)

        Dim I As Integer
        Dim J As Integer
        Dim Directory As String
        Dim FileNumRec As Integer
        Dim NumRec As Integer
        Dim StartRec As Integer
        Dim LastRec As Integer
        Dim ByteStream As System.IO.BinaryReader
        Dim NextRec As TychoSAOType
        Dim FS As System.IO.FileStream
        Dim FInfo As System.IO.FileInfo

        Directory = KeplerDirectory & DirectoryTycho & FileName
        FInfo = New System.IO.FileInfo(Directory)
        FileNumRec = CInt(FInfo.Length / NumBytesPerTychoSAO)

        ' Rec1 past the end is cut to the last record and Rec0 is kept between 0 and that; an
        ' empty file gives NumRec = 0 and a return of 0.
        LastRec = Rec1
        If LastRec > FileNumRec - 1 Then LastRec = FileNumRec - 1
        StartRec = Rec0
        If StartRec > LastRec Then StartRec = LastRec
        If StartRec < 0 Then StartRec = 0

        NumRec = LastRec - StartRec + 1
        ReDim Tyc(NumRec)

        FS = New System.IO.FileStream(Directory, IO.FileMode.Open, System.IO.FileAccess.Read)
        ByteStream = New IO.BinaryReader(FS)
        ByteStream.BaseStream.Seek(StartRec * NumBytesPerTychoSAO, IO.SeekOrigin.Begin)

        J = 0 'counts only stars not fainter than the mag limit
        For I = 0 To NumRec - 1
            NextRec.SeqNum = ByteStream.ReadInt32
            NextRec.Tyc1 = ByteStream.ReadInt16
            NextRec.Tyc2 = ByteStream.ReadInt16
            NextRec.Tyc3 = ByteStream.ReadByte
            NextRec.SAONum = ByteStream.ReadInt32
            NextRec.RAmAS = ByteStream.ReadInt32
            NextRec.DecmAS = ByteStream.ReadInt32
            NextRec.VMag = ByteStream.ReadInt16
            NextRec.BMV = ByteStream.ReadInt16
            NextRec.RAPM = ByteStream.ReadInt16
            NextRec.DecPM = ByteStream.ReadInt16
            NextRec.SpecType = ByteStream.ReadByte
            NextRec.Flags = ByteStream.ReadByte
            ' MagLim is compared with VMag as stored, so it must use the same units; the default
            ' 99999 exceeds any Short and keeps every star.
            If NextRec.VMag <= MagLim Then
                Tyc(J) = NextRec
                J = J + 1
            End If
        Next I
        ByteStream.Close()
        FS.Close()
        Return (J)

    End Function

    Public Shared Function ReadTycRecord(ByVal FileName As String, ByVal RecNum As Integer) As TychoSAOType

        'Reads record number RecNum
        'returns a star record

        Dim Directory As String
        Dim FileNumRec As Integer
        Dim ByteStream As System.IO.BinaryReader
        Dim NextRec As TychoSAOType
        Dim FS As System.IO.FileStream
        Dim FInfo As System.IO.FileInfo

        Directory = KeplerDirectory & DirectoryTycho & FileName
        FInfo = New System.IO.FileInfo(Directory)
        FileNumRec = CInt(FInfo.Length / NumBytesPerTychoSAO)

        If RecNum < 0 Or RecNum > FileNumRec - 1 Then
            Return (Nothing)
        End If

        FS = New System.IO.FileStream(Directory, IO.FileMode.Open, System.IO.FileAccess.Read)
        ByteStream = New IO.BinaryReader(FS)
        ByteStream.BaseStream.Seek(RecNum * NumBytesPerTychoSAO, IO.SeekOrigin.Begin)

        NextRec.SeqNum = ByteStream.ReadInt32
        NextRec.Tyc1 = ByteStream.ReadInt16
        NextRec.Tyc2 = ByteStream.ReadInt16
        NextRec.Tyc3 = ByteStream.ReadByte
        NextRec.SAONum = ByteStream.ReadInt32
        NextRec.RAmAS = ByteStream.ReadInt32
        NextRec.DecmAS = ByteStream.ReadInt32
        NextRec.VMag = ByteStream.ReadInt16
        NextRec.BMV = ByteStream.ReadInt16
        NextRec.RAPM = ByteStream.ReadInt16
        NextRec.DecPM = ByteStream.ReadInt16
        NextRec.SpecType = ByteStream.ReadByte
        NextRec.Flags = ByteStream.ReadByte

        ByteStream.Close()
        FS.Close()

        Return (NextRec)

    End Function


    ''' <summary>
    ''' Tyc must be sorted ascending by RAmAS. The result is where the bracket closed, within one
    ''' record of where RAmAS falls, which is why callers widen by one.
    ''' </summary>
    Public Shared Function FindTycIndexInRA(ByVal Tyc() As TychoSAOType, ByVal NumRec As Long, ByVal RAmAS As Double) As Integer

        Dim MinIndex As Integer
        Dim MidIndex As Integer
        Dim MaxIndex As Integer
        Dim Done As Boolean
        Dim Bignum As Integer

        ' 360 deg in mas is 1,296,000,000, within Integer range.
        BigNum = 360 * 3600 * 1000
        If RAmAS >= BigNum Then
            FindTycIndexInRA = NumRec - 1
            Exit Function
        End If

        If RAmAS = 0 Then
            FindTycIndexInRA = 0
            Exit Function
        End If

        MinIndex = 0
        MaxIndex = CInt(NumRec - 1)
        MidIndex = CInt(NumRec / 2)

        Do Until Done
            If Tyc(MidIndex).RAmAS > RAmAS Then
                'Tyc.RAmAS sorted from smallest to largest
                MaxIndex = MidIndex
                MidIndex = CInt((MinIndex + MaxIndex) / 2)
                If MidIndex = MaxIndex Or MidIndex = MinIndex Then Done = True
            Else
                MinIndex = MidIndex
                MidIndex = CInt((MinIndex + MaxIndex) / 2)
                If MidIndex = MaxIndex Or MidIndex = MinIndex Then Done = True
            End If
        Loop

        FindTycIndexInRA = MidIndex
    End Function
    Public Shared TycIndex(180, 360) As Integer
    Public Shared Sub MakeTycIndex()
        'Construct the file, Index.tyc

        Dim Index(180, 360) As Integer 'index of nearest star to Ra = I deg
        Dim Tyc(1) As TychoSAOType
        Dim NumTyc As Integer
        Dim Z As Integer 'zone number
        Dim D As Integer 'ra in deg
        Dim RAmAS As Double
        ' This local hides the shared TycIndex inside this Sub; the shared array is filled only by
        ' ReadTycIndex.
        Dim TycIndex As Integer
        Dim F As Integer
        Dim FileName As String

        For Z = 0 To 179
            NumTyc = ReadTycFile(GetTycFileName(Z), Tyc)
            ' Columns 0 to 360 include both ends of RA, so a wrapped range can ask for 360; row
            ' 180 is never written.
            For D = 0 To 360
                RAmAS = D * 3600 * 1000
                TycIndex = FindTycIndexInRA(Tyc, NumTyc, RAmAS)
                Index(Z, D) = TycIndex
            Next D
        Next Z

        F = FreeFile()
        FileName = KeplerDirectory & DirectoryTycho & "Index.tyc"
        FileOpen(F, FileName, OpenMode.Binary, OpenAccess.Write)
        FilePut(F, Index)
        FileClose(F)


    End Sub

    Public Shared Sub ReadTycIndex(ByRef Index(,) As Integer)
        'Read the file, Index.tyc

        Dim F As Integer
        Dim FileName As String

        ' The bounds must match those written by MakeTycIndex for FileGet to read the array back.
        ReDim Index(180, 360)
        F = FreeFile()
        FileName = KeplerDirectory & DirectoryTycho & "Index.tyc"
        FileOpen(F, FileName, OpenMode.Binary, OpenAccess.Read)
        FileGet(F, Index)
        FileClose(F)
    End Sub

    Public Shared Sub ReadTycSubCat(ByVal Zone As Integer, ByVal RADeg0 As Integer, _
                                    ByVal RADeg1 As Integer, ByVal MagLim As Integer, _
                                    ByVal Cat() As TychoSAOType, ByRef NumCat As Integer)

        'reads the stars of a zone between RADeg0 and RADeg1 and appends them to Cat

        Dim Rec0 As Integer						'first and last records to read from file
        Dim Rec1 As Integer
        Dim TycSub() As TychoSAOType				'the portion of the catalog containing new stars
        Dim NumSub As Integer
        Dim I As Integer
        Dim FName As String

        ReDim TycSub(1)

        'read the index if it has not been read yet
        If TycIndex(10, 10) = 0 Then ReadTycIndex(TycIndex)

        ' The index points only near the whole-degree RA, so one record is added on each side; a
        ' Rec1 past the end of the file is clamped by ReadTycRecords.
        Rec0 = TycIndex(Zone, (RADeg0)) - 1
        If Rec0 < 0 Then Rec0 = 0
        Rec1 = TycIndex(Zone, (RADeg1)) + 1

        FName = GetTycFileName(Zone)
        NumSub = ReadTycRecords(FName, TycSub, Rec0, Rec1, MagLim)

        For I = 0 To NumSub - 1
            If I + NumCat < Cat.Length Then
                Cat(I + NumCat) = TycSub(I)
            End If
        Next
        ' NumCat grows by NumSub even when Cat is full, so it can exceed Cat.Length; readers must
        ' bound it by Cat.Length as MakeTycCatalog does.
        NumCat = NumCat + NumSub
    End Sub

    Public Shared Sub MakeTycCatalog(ByVal RARad0 As Double, ByVal DecRad0 As Double, ByVal RadRad As Double, _
                                    ByVal MagLim As Integer, ByVal Cat() As TychoSAOType, _
                                    ByRef NumCat As Integer, ByVal MaxStars As Integer)
        'Read the Tycho catalogs to obtain stars within the circle determined by RARad0, DecRad0, and RadRad

        ' Cat is the array which receives the stars

        'NumCat is set at the end of this subroutine to the number of
        'stars stored in Cat

        'MaxStars is the largest number of stars which are stored in Cat

        'Identify the zones that may contain stars - all if both the
        'radius and area are large.  If fewer deg - can limit the zones
        'according to declination, but RAMax and RAMin are not easy
        'to calculate when the circle extends across RA = 0

        Dim RARad1 As Double
        Dim I As Integer
        Dim Z As Integer
        Dim DecRad1 As Double
        Dim NewCenter As Vect3
        Dim A As Vect3
        Dim B As Vect3
        Dim X As Vect3
        Dim CosA As Double
        Dim SinA As Double
        Dim ThetaRad As Double
        Dim Theta As Double
        Dim Phi As Double
        Dim PhiRad As Double
        Dim ZoneMin As Double
        Dim RAMin(180) As Double 'at dec = ZoneMin
        Dim RAMax(180) As Double
        Dim I0 As Integer
        Dim I1 As Integer
        Dim Step1 As Double
        Dim RADeg0 As Integer
        Dim RADeg1 As Integer
        Dim TempCat(300000) As TychoSAOType 'contains stars which are added to Cat
        Dim NumTemp As Integer 'number of stars in TempCat

        ' Only one turn is removed, so RARad0 must lie within one turn of 0 to 2 pi.
        If RARad0 >= 2 * Math.PI Then RARad0 = RARad0 - 2 * Math.PI
        If RARad0 < 0 Then RARad0 = RARad0 + 2 * Math.PI

        ' Zones left with RAMin = RAMax are skipped below; zone 0 starts at 0 and 0 and is read
        ' only if the circle or the pole checks set it.
        For Z = 1 To 180
            RAMin(Z) = RARad0
            RAMax(Z) = RARad0
        Next Z

        ' The circle is sampled every 0.005 rad of arc on the sky, but at least every 0.05 rad of
        ' angle: RadRad = 0.5 gives a step of 0.01 (about 629 points), RadRad = 0.01 gives 0.5,
        ' capped to 0.05 (about 126 points).
        Step1 = 0.005 / RadRad
        If Step1 > 0.05 Then Step1 = 0.05
        ' Theta is measured from the north pole, so ZoneMin is the colatitude of the centre and a
        ' declination is pi/2 minus Theta.
        ZoneMin = Math.PI / 2 - DecRad0
        Theta = RARad0

        ' go clockwise and add 90 deg to avoid decliniations < 0

        NewCenter = ACT.ThetaPhiToX(ZoneMin, Theta)
        TangentPlane(NewCenter, A, B)
        'A and B are tangent to the circle rather than to the curvature of the sphere
        'Both should be within 0.5 arc sec of the circle
        Dim ThetaDeg As Integer
        For ThetaRad = 0 To 2 * Math.PI Step Step1
            CosA = Math.Cos(ThetaRad)
            SinA = Math.Sin(ThetaRad)
            X.X = NewCenter.X + RadRad * (CosA * A.X + SinA * B.X)
            X.Y = NewCenter.Y + RadRad * (CosA * A.Y + SinA * B.Y)
            X.Z = NewCenter.Z + RadRad * (CosA * A.Z + SinA * B.Z)
            ACT.XtoThetaPhi(X, 1, Theta, Phi)
            PhiRad = Phi
            DecRad1 = Math.PI / 2 - Theta

            'A point is on the circle x, where x = newcenter + truexcircle  (angles measured from center)

            'if x > 180 deg further from RADeg0, then subtract 2 pi

            ThetaDeg = Int(RadToDeg(DecRad1) + 90)

            ' A sampled RA more than pi from the centre lies across RA = 0; shifting it by 2 pi
            ' keeps RAMin..RAMax one contiguous range, so RAMin may fall below 0 or RAMax rise
            ' above 2 pi. E.g. centre 0.1 rad and a point at 6.2 rad becomes -0.083 rad.
            If Math.Abs(PhiRad - RARad0) >= Math.PI Then
                If RARad0 < Math.PI And PhiRad >= Math.PI Then PhiRad = PhiRad - 2 * Math.PI
                If RARad0 >= Math.PI And PhiRad < Math.PI Then PhiRad = PhiRad + 2 * Math.PI
            End If
            RAMin(ThetaDeg) = Math.Min(RAMin(ThetaDeg), PhiRad)
            RAMax(ThetaDeg) = Math.Max(RAMax(ThetaDeg), PhiRad)
        Next

        ' Colatitude of the circle's northernmost point; at or below 0 the circle covers the north
        ' pole and the top zones need all RA. E.g. Dec 89 deg with radius 3 deg gives -2 deg, I1 =
        ' 2, zones 177 to 179.
        ThetaRad = ZoneMin - RadRad

        If ThetaRad <= 0 Then
            I1 = Int(-ThetaRad * (180 / Math.PI))
            For I0 = 0 To I1
                Z = 179 - I0
                RAMin(Z) = 0
                RAMax(Z) = 2 * Math.PI
            Next
        End If
        ' Within 1 degree of the pole the top zone is read in full even if the circle stops short
        ' of it.
        If RadToDeg(Math.Abs(ThetaRad)) <= 1 Then
            RAMin(179) = 0
            RAMax(179) = 2 * Math.PI
        End If

        ThetaRad = ZoneMin + RadRad

        ' The same for the south pole, measured from colatitude pi, with zones counted up from 0.
        If ThetaRad > Math.PI Then
            I1 = Int((ThetaRad - Math.PI) * (180 / Math.PI))
            For I0 = 0 To I1
                Z = I0
                RAMin(Z) = 0
                RAMax(Z) = 2 * Math.PI
            Next
        End If
        If RadToDeg(Math.Abs(ThetaRad - Math.PI)) <= 1 Then
            RAMin(0) = 0
            RAMax(0) = 2 * Math.PI
        End If


        For Z = 0 To 179
            If RAMin(Z) <> RAMax(Z) Then
                ' A range starting below 0 is read as two pieces, from 360 + RAMin up to 360 and
                ' from 0 up to RAMax; e.g. RAMin = -2.86 deg starts the first piece at 357.
                If RAMin(Z) < 0 Then
                    'part of region occupies angles from RAMin + 2Pi to 2 Pi
                    'The count of records which follows starts with the first element of TempCat
                    RADeg0 = Int(360 + RadToDeg(RAMin(Z)))
                    RADeg1 = 360
                    ReadTycSubCat(Z, RADeg0, RADeg1, MagLim, TempCat, NumTemp)
                    'part of region occupies angles from 0 to RAMax
                    RADeg0 = 0
                    RADeg1 = 1 + Int(RadToDeg(RAMax(Z)))
                    If RADeg1 > 360 Then RADeg1 = 360
                    ReadTycSubCat(Z, RADeg0, RADeg1, MagLim, TempCat, NumTemp)
                End If
                ' A range ending above 2 pi is split the other way: from RAMin up to 360, then
                ' from 0 up to RAMax minus 360.
                If RAMax(Z) > 2 * Math.PI Then
                    'part of region occupies angles from RAMin to 2 Pi
                    RADeg0 = Int(RadToDeg(RAMin(Z)))
                    RADeg1 = 360
                    ReadTycSubCat(Z, RADeg0, RADeg1, MagLim, TempCat, NumTemp)
                    'part of region occupies angles from 0 to RAMax-2 Pi
                    RADeg0 = 0
                    RADeg1 = 1 + Int(RadToDeg(RAMax(Z)) - 360)
                    If RADeg1 > 360 Then RADeg1 = 360
                    ReadTycSubCat(Z, RADeg0, RADeg1, MagLim, TempCat, NumTemp)
                End If
                If RAMin(Z) >= 0 And RAMax(Z) <= 2 * Math.PI Then
                    'part of region occupies angles from RAMin to RAMax
                    RADeg0 = Int(RadToDeg(RAMin(Z)))
                    ' Adding 1 rounds the upper bound up to the next whole degree; 360 is the last
                    ' column of the index.
                    RADeg1 = 1 + Int(RadToDeg(RAMax(Z)))
                    If RADeg1 > 360 Then RADeg1 = 360
                    ReadTycSubCat(Z, RADeg0, RADeg1, MagLim, TempCat, NumTemp)
                End If
            End If
        Next
        NumCat = 0
        For I = 0 To Math.Min(NumTemp - 1, TempCat.Length - 1)

            ' Every candidate is written into the next free slot, but NumCat advances only for
            ' stars inside the circle and under MaxStars, so a rejected star is overwritten by the
            ' next one and may remain in Cat(NumCat). The last element of Cat is never written.
            If NumCat < Cat.Length - 1 Then
                Cat(NumCat) = TempCat(I)
                RARad1 = MasToRad(TempCat(I).RAmAS)
                DecRad1 = MasToRad(TempCat(I).DecmAS)
                ' The circle test uses the catalogue positions at 2000, without proper motion.
                If ArcLengthRADec(RARad0, DecRad0, RARad1, DecRad1) < RadRad And NumCat < MaxStars Then
                    NumCat = NumCat + 1
                End If
            End If
        Next
    End Sub
    Public Shared Sub TycToRad(ByVal Tyc As TychoSAOType, ByVal Epoch As Double, ByRef RARad As Double, ByRef DecRad As Double)

        'compute the position of a star from tycho catalog at a given epoch

        Dim YearsSince2000 As Double
        Dim DecmAS As Double
        Dim DecLim As Double
        Dim CosDec As Double
        Dim RAmAS As Double

        DecLim = Math.PI / 2
        YearsSince2000 = Epoch - 2000

        'Dec
        DecmAS = Tyc.DecmAS + Tyc.DecPM * YearsSince2000
        DecRad = Math.PI / 180 * (DecmAS / 3600000)
        ' Motion past a pole is clamped at 90 deg rather than carried over it.
        If DecRad < -DecLim Then DecRad = -DecLim
        If DecRad > DecLim Then DecRad = DecLim

        CosDec = Math.Cos(DecRad)
        ' RAPM includes cos(dec), so it is divided back out to get an RA change; the floor keeps
        ' the division finite at the poles.
        If CosDec < 0.00001 Then CosDec = 0.00001

        'RA
        RAmAS = Tyc.RAmAS + Tyc.RAPM * YearsSince2000 / CosDec
        RARad = Math.PI / 180 * (RAmAS / 3600000)

        If RARad < 0 Then RARad = RARad + 2 * Math.PI
        If RARad > 2 * Math.PI Then RARad = RARad - 2 * Math.PI

    End Sub

    Public Shared Function FindNearestTyc(ByVal RARad0 As Double, ByVal DecRad0 As Double, _
                                    ByVal RadRad As Double, ByVal Epoch As Double, ByRef DistAS As Double, _
                                    Optional ByVal MagLim As Integer = 99999) As KepLib.TychoSAOType

        'returns the nearest star in the Tycho catalog to RARad0, DecRad0 in asec
        'star positions are computed at Epoch

        Dim Cat(10000) As TychoSAOType
        Dim NumCat As Integer
        Dim I As Integer
        Dim RARad As Double
        Dim DecRad As Double
        Dim Distance As Double
        Dim MinDistance As Double
        Dim MinIndex As Integer

        ' Candidates are chosen by their 2000 positions, while the nearest is judged at Epoch, so
        ' a star that has since moved into the circle is not found.
        MakeTycCatalog(RARad0, DecRad0, RadRad, MagLim, Cat, NumCat, 10000)
        ' With no candidate an all-zero record is returned and DistAS is left unchanged.
        If NumCat = 0 Then Return (Nothing)

        MinIndex = -1
        MinDistance = 10.0 ^ 30

        For I = 0 To NumCat - 1
            TycToRad(Cat(I), Epoch, RARad, DecRad)
            Distance = ArcLengthRADec(RARad0, DecRad0, RARad, DecRad)
            If Distance < MinDistance Then
                MinDistance = Distance
                MinIndex = I
            End If
        Next I
        ' Radians to arcseconds: 1e-5 rad is about 2.06 arcsec.
        DistAS = MinDistance * (180 / Math.PI) * 3600
        Return (Cat(MinIndex))
    End Function

    Public Shared NumTycMag10 As Integer
    Public Shared TycMag10(1) As TychoSAOType

    Public Shared Sub ReadTycMag10()
        NumTycMag10 = ReadTycFile("TychoMag10.tyc", TycMag10)
    End Sub

    Public Shared TycSeqNum(180) As Integer
    Public Shared MaxTycSeqNum = 2432539

    Public Shared Sub MakeSeqNumIndex()
        Dim NextZone As TychoSAOType
        Dim I As Integer

        For I = 0 To 179
            NextZone = ReadTycRecord(GetTycFileName(I), 0)
            TycSeqNum(I) = NextZone.SeqNum
        Next I
        ' Sentinel one past the largest sequence number, giving the last zone an upper bound.
        TycSeqNum(180) = MaxTycSeqNum + 1
    End Sub

    Public Shared Function ReadTycRecordBySeqNum(ByVal SeqNum As Integer) As TychoSAOType

        Dim NumRec As Integer
        Dim Done As Boolean
        Dim I As Integer

        If TycSeqNum(10) = 0 Then MakeSeqNumIndex()
        If SeqNum < 1 Or SeqNum > MaxTycSeqNum Then
            Return (Nothing)
        End If
        I = -1
        Do Until Done
            I = I + 1
            If SeqNum >= TycSeqNum(I) And SeqNum < TycSeqNum(I + 1) Then Done = True

        Loop

        ' Assumes sequence numbers run consecutively from the zone's first record, e.g. first 1000
        ' and SeqNum 1005 give record 5.
        NumRec = SeqNum - TycSeqNum(I)
        Return (ReadTycRecord(GetTycFileName(I), NumRec))
    End Function

End Class
