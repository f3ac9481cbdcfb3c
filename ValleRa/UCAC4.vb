''' <summary>
''' Reads and writes a star catalog kept as 180 binary zone files, Z000.UC4 to Z179.UC4, of fixed
''' 20-byte records, plus a parallel set under UC4Mag14 that is used whenever the magnitude limit is
''' 14000 or less. Shared index grids map a zone and a whole RA degree to a record number, and they
''' load on first use. MakeUC4Catalog traces a circle on the sky to choose zones and RA degree
''' ranges, reads them through ReadUC4SubCat and ReadUC4Records, and keeps the stars inside the
''' radius. A table of each zone's first sequence number lets a record be read or overwritten
''' directly by sequence number. Every path is UCAC4Dir plus a slash or backslash subdirectory,
''' chosen by GenLib.IsLinux.
''' </summary>
Public Class UCAC4


    ''' <summary>
    ''' Largest sequence number the by-sequence lookups accept. MakeSeqNumIndex stores this value
    ''' plus one as the end sentinel of the last zone.
    ''' </summary>
    Private Const MaxUC4SeqNum As Integer = 112466258
    ''' <summary>
    ''' Equals 4+4+4+2+2+2+2, the bytes of UC4Type's fields in read order. A file's record count is
    ''' its length divided by 20, and record N starts at byte N*20.
    ''' </summary>
    Private Const NumBytesPerUC4 As Integer = 20
    ''' <summary>
    ''' Record number for each zone (0-180) and RA degree (0-360), loaded lazily by ReadUC4SubCat. A
    ''' zero at element (10,10) is taken to mean the grid has not been loaded yet.
    ''' </summary>
    Private Shared UC4Index(180, 360) As Integer
    Private Shared UC4Mag14Index(180, 360) As Integer
    Private Shared UC4SeqNum(180) As Integer
    ''' <summary>
    ''' Only ReadUCAC4Prerelease uses this directory. It is not built from UCAC4Dir.
    ''' </summary>
    Private Shared DirectoryUCAC4Pre As String = "C:\Users\Observer\Documents\UCAC4 Prerelease\Unzipped\"
    Private Shared DirectoryUC4 As String = "\UC4\"
    Private Shared LinuxDirectoryUC4 As String = "/UC4/"
    Private Shared DirUC4Mag14 As String = "\UC4Mag14\"
    Private Shared LinuxDirUC4Mag14 As String = "/UC4Mag14/"
    ''' <summary>
    ''' Public root that every UC4 and UC4Mag14 path is appended to, so callers can redirect the
    ''' catalog before the first read.
    ''' </summary>
    Public Shared UCAC4Dir As String = "C:\Users\Observer\Documents\Kepler"

    ''' <summary>
    ''' The field order here is the on-disk order: the readers parse the fields in this sequence and
    ''' FilePut writes the structure out field by field.
    ''' </summary>
    Public Structure UC4Type
        Public SeqNum As Integer
        Public RAmAS As Integer
        Public DecmAS As Integer
        Public Mag As Short
        Public RAPM As Short
        Public DecPM As Short
        Public Flags As Short
    End Structure

    ''' <summary>
    ''' Integer fields parsed from one 242-character text record of the prerelease format.
    ''' </summary>
    Private Structure UCAC4PreType
        Public RAmAS As Integer
        Public DecmAS As Integer
        Public UCAC4mMag As Integer
        Public ApmMag As Integer
        Public ObTypeFlag As Integer
        Public DoubleStarFlag As Integer
        Public CatFlag As Integer
        Public RAPM As Integer
        Public DecPM As Integer
        Public ID2MASS As Integer
        Public Jmag As Integer
        Public Hmag As Integer
        Public Kmag As Integer
        Public Bmag As Integer
        Public Vmag As Integer
        Public gmag As Integer
        Public rmag As Integer
        Public imag As Integer
        Public LEDAMatch As Integer
        Public ExtendedSource As Integer
        Public MPOS As Integer
        Public HipCat As Integer
        Public TyCat As Integer
        Public AC2000 As Integer
        Public AGK2Bonn As Integer
        Public AGK2Ham As Integer
        Public ZA As Integer
        Public BY As Integer
        Public Lick As Integer
        Public NPM As Integer
        Public SPM As Integer
    End Structure

    ''' <summary>
    ''' Returns True only when the index file and the first and last zone files exist. The zones in
    ''' between and the UC4Mag14 directory are not checked. And does not short-circuit, so all three
    ''' Exists calls run.
    ''' </summary>
    Public Shared Function VerifyCatalog() As Boolean

        Dim R As Boolean

        If GenLib.IsLinux Then
            R = System.IO.File.Exists(UCAC4Dir & LinuxDirectoryUC4 & "Index.UC4")
            R = R And System.IO.File.Exists(UCAC4Dir & LinuxDirectoryUC4 & "Z000.UC4")
            R = R And System.IO.File.Exists(UCAC4Dir & LinuxDirectoryUC4 & "Z179.UC4")
        Else
            R = System.IO.File.Exists(UCAC4Dir & DirectoryUC4 & "Index.UC4")
            R = R And System.IO.File.Exists(UCAC4Dir & DirectoryUC4 & "Z000.UC4")
            R = R And System.IO.File.Exists(UCAC4Dir & DirectoryUC4 & "Z179.UC4")
        End If

        Return R

    End Function

    ''' <summary>
    ''' Joins fields with two spaces. AGK2Bonn, AGK2Ham, ZA, BY, Lick, NPM and SPM are not included.
    ''' </summary>
    Private Shared Function UCAC4PreToStr(ByVal U As UCAC4PreType) As String

        Dim S As String

        S = U.RAmAS & "  " & U.DecmAS & "  " & U.UCAC4mMag & "  " & U.ApmMag & "  " & U.ObTypeFlag
        S = S & "  " & U.DoubleStarFlag & "  " & U.CatFlag & "  " & U.RAPM & "  " & U.DecPM & "  "
        S = S & U.ID2MASS & "  " & U.Jmag & "  " & U.Hmag & "  " & U.Kmag & "  " & U.Bmag & "  "
        S = S & U.Vmag & "  " & U.gmag & "  " & U.rmag & "  " & U.imag & "  " & U.LEDAMatch & "  "
        S = S & U.ExtendedSource & "  " & U.MPOS & "  " & U.HipCat & "  " & U.TyCat & "  " & U.AC2000

        Return S

    End Function

    ''' <summary>
    ''' Milliarcseconds divided by 3,600,000 give degrees, so RAmAS 3,600,000 prints as 1. Positions
    ''' are rounded to 6 places and the other fields print raw.
    ''' </summary>
    Public Shared Function UC4ToStrDeg(ByVal UC4 As UC4Type) As String

        Dim DegRA, DegDec As Double
        Dim S As String

        DegRA = UC4.RAmAS / 3600000.0#
        DegDec = UC4.DecmAS / 3600000.0#

        S = Math.Round(DegRA, 6) & "  " & Math.Round(DegDec, 6) & "  " & UC4.RAPM & "  " & UC4.DecPM & "  " & UC4.Mag & "  " & UC4.SeqNum & "  " & UC4.Flags
        Return S

    End Function

    ''' <summary>
    ''' The returned count comes from the file length, not from how many records were parsed. If an
    ''' exception occurs partway through, a message box appears and the records already filled stay
    ''' in the array. ReDim to J gives J+1 slots, so the last slot stays default.
    ''' </summary>
    Private Shared Function ReadUCAC4Prerelease(ByVal FileName As String, ByRef UCAC4Pre() As UCAC4PreType) As Integer

        Dim HowManyRecords As Integer
        Dim Fname As String
        Dim UCAC4PreBuffer(300) As Char
        Dim S As String
        Dim I, J As Integer
        Dim A As UCAC4PreType
        Dim F As System.IO.FileInfo
        Dim Reader As System.IO.BinaryReader

        Fname = DirectoryUCAC4Pre & FileName

        F = New System.IO.FileInfo(Fname)
        ' For example, a 2420-byte file gives 10 records. Rounding absorbs a short trailing
        ' fragment.
        J = CInt(Math.Round(F.Length / 242.0#))
        ReDim UCAC4Pre(J)
        HowManyRecords = J

        '  Open UCAC4 Prerelease for reading
        If System.IO.File.Exists(Fname) Then

            Reader = New System.IO.BinaryReader(System.IO.File.Open(Fname, IO.FileMode.Open))

            Try
                For I = 0 To J - 1

                    ' ReadChars uses BinaryReader's default UTF-8 decoding, so 242 characters
                    ' equal 242 bytes only for single-byte text.
                    UCAC4PreBuffer = Reader.ReadChars(242)
                    S = CStr("" & New String(UCAC4PreBuffer))

                    ' StringLib.Extract takes start and end column positions counted from 1. All
                    ' fields of A are assigned every pass, so nothing carries over from the
                    ' previous record, and storing the structure copies it into the array.
                    A.RAmAS = StringLib.Extract(S, 1, 10)
                    A.DecmAS = StringLib.Extract(S, 11, 21)
                    A.UCAC4mMag = StringLib.Extract(S, 22, 27)
                    A.ApmMag = StringLib.Extract(S, 28, 34)
                    A.ObTypeFlag = StringLib.Extract(S, 40, 41)
                    A.DoubleStarFlag = StringLib.Extract(S, 42, 44)
                    A.CatFlag = StringLib.Extract(S, 64, 65)
                    A.RAPM = StringLib.Extract(S, 78, 84)
                    A.DecPM = StringLib.Extract(S, 85, 91)
                    A.ID2MASS = StringLib.Extract(S, 102, 112)
                    A.Jmag = StringLib.Extract(S, 113, 118)
                    A.Hmag = StringLib.Extract(S, 119, 124)
                    A.Kmag = StringLib.Extract(S, 125, 130)
                    A.Bmag = StringLib.Extract(S, 149, 154)
                    A.Vmag = StringLib.Extract(S, 155, 160)
                    A.gmag = StringLib.Extract(S, 161, 166)
                    A.rmag = StringLib.Extract(S, 167, 172)
                    A.imag = StringLib.Extract(S, 173, 178)
                    A.HipCat = StringLib.Extract(S, 207, 208)
                    A.TyCat = StringLib.Extract(S, 209, 210)
                    A.AC2000 = StringLib.Extract(S, 211, 212)
                    A.AGK2Bonn = StringLib.Extract(S, 213, 214)
                    A.AGK2Ham = StringLib.Extract(S, 215, 216)
                    A.ZA = StringLib.Extract(S, 217, 218)
                    A.BY = StringLib.Extract(S, 219, 220)
                    A.Lick = StringLib.Extract(S, 221, 222)
                    A.NPM = StringLib.Extract(S, 223, 224)
                    A.SPM = StringLib.Extract(S, 225, 226)
                    A.LEDAMatch = StringLib.Extract(S, 227, 229)
                    A.ExtendedSource = StringLib.Extract(S, 230, 232)
                    A.MPOS = StringLib.Extract(S, 233, 242)
                    UCAC4Pre(I) = A


                Next I
            Catch E As Exception
                MsgBox("Unable to read " & Fname)
            Finally
                Reader.Close()
            End Try

        End If

        Return HowManyRecords
    End Function


    ''' <summary>
    ''' Str puts a leading space before positive numbers and Trim removes it. Two conditional pads
    ''' bring the number to three digits: 7 becomes Z007 and 45 becomes Z045. Numbers with three or
    ''' more digits are left unchanged.
    ''' </summary>
    Private Shared Function GetUCAC4PreFileName(ByVal Num As Integer) As String

        Dim FileName As String

        FileName = Trim(Str(Num))

        If Len(FileName) < 3 Then FileName = "0" & FileName
        If Len(FileName) < 3 Then FileName = "0" & FileName

        FileName = "Z" & FileName

        Return FileName
    End Function

    ''' <summary>
    ''' Same padding as GetUCAC4PreFileName plus the extension, so 12 becomes Z012.UC4. Every zone
    ''' lookup builds its path through this.
    ''' </summary>
    Private Shared Function GetUC4FileName(ByVal Num As Integer) As String

        Dim UCAC4FileName As String

        UCAC4FileName = Trim(Str(Num))

        If Len(UCAC4FileName) < 3 Then UCAC4FileName = "0" & UCAC4FileName
        If Len(UCAC4FileName) < 3 Then UCAC4FileName = "0" & UCAC4FileName

        UCAC4FileName = "Z" & UCAC4FileName & ".UC4"

        Return UCAC4FileName

    End Function

    ''' <summary>
    ''' Gap sort ascending by RAmAS over the first NumCat elements, mutating the caller's array in
    ''' place. The gap starts at NumCat\2 and is divided by 1.3 and floored after each pass. For
    ''' NumCat=20 the gaps are 10, 7, 5, 3, 2, 1, then 0 ends the loop.
    ''' </summary>
    Private Shared Sub SortRAUC4(ByVal UC4() As UC4Type, ByVal NumCat As Integer)

        Dim nd As Long
        Dim i As Long
        Dim JJ, KK As Long
        Dim t As UC4Type

        nd = CLng(NumCat \ 2)

        Do While nd
            For i = nd To NumCat - 1
                JJ = i - nd
                If UC4(JJ).RAmAS > UC4(i).RAmAS Then
                    t = UC4(JJ)
                    UC4(JJ) = UC4(i)
                    UC4(i) = t
                    ' On the gap-1 pass, setting i to JJ-1 makes Next i resume at JJ. The element
                    ' just moved down is then compared with its new left neighbour, like insertion
                    ' sort, so the final pass leaves the array fully ordered.
                    If nd = 1 Then
                        If JJ > 0 Then
                            KK = JJ - 1
                            i = KK
                        End If
                    End If
                End If
            Next i
            ' Next partitioning increment.
            nd = CLng(Int(CDbl(nd) / 1.3#))
        Loop
    End Sub

    ''' <summary>
    ''' Same gap sort as SortRAUC4, ordering ascending by Mag. The sort is not stable, so stars with
    ''' equal magnitudes may change order.
    ''' </summary>
    Public Shared Sub SortUC4byMag(ByVal UC4() As UC4Type, ByVal NumCat As Integer)

        Dim nd, i, JJ, KK As Long
        Dim t As UC4Type

        nd = CLng(NumCat \ 2)

        Do While nd <> 0
            For i = nd To NumCat - 1
                JJ = i - nd
                If UC4(JJ).Mag > UC4(i).Mag Then
                    t = UC4(JJ)
                    UC4(JJ) = UC4(i)
                    UC4(i) = t
                    If nd = 1 Then
                        If JJ > 0 Then
                            KK = JJ - 1
                            i = KK
                        End If
                    End If
                End If
            Next i
            ' Next partitioning increment.
            nd = CLng(Int(CDbl(nd) / 1.3))
        Loop
    End Sub

    ''' <summary>
    ''' FilePut in binary mode writes each structure's fields in declaration order, producing the
    ''' same 20-byte records the readers parse. Only elements 0 to NumRec-1 are written.
    ''' </summary>
    Private Shared Sub WriteUC4File(ByVal FileName As String, ByRef UC4() As UC4Type, ByVal NumRec As Integer)

        Dim K As Integer
        Dim FU As Integer
        Dim UC4Dir As String

        FU = FreeFile()

        If GenLib.IsLinux Then
            UC4Dir = UCAC4Dir & LinuxDirectoryUC4 & FileName
        Else
            UC4Dir = UCAC4Dir & DirectoryUC4 & FileName
        End If

        FileOpen(FU, UC4Dir, OpenMode.Binary, OpenAccess.Write)
        For K = 0 To NumRec - 1
            FilePut(FU, UC4(K))
        Next K
        FileClose(FU)

    End Sub

    ''' <summary>
    ''' Same as WriteUC4File but targets the UC4Mag14 directory.
    ''' </summary>
    Private Shared Sub WriteUC4Mag14File(ByVal FileName As String, ByRef UC4Mag14() As UC4Type, ByVal NumRec As Integer)

        Dim K As Integer
        Dim FU As Integer
        Dim UC4Dir As String

        FU = FreeFile()

        If GenLib.IsLinux Then
            UC4Dir = UCAC4Dir & LinuxDirUC4Mag14 & FileName
        Else
            UC4Dir = UCAC4Dir & DirUC4Mag14 & FileName
        End If

        FileOpen(FU, UC4Dir, OpenMode.Binary, OpenAccess.Write)
        For K = 0 To NumRec - 1
            FilePut(FU, UC4Mag14(K))
        Next K
        FileClose(FU)

    End Sub

    ''' <summary>
    ''' Reads a whole zone. Arrays are sized one past the count, so the last slot stays default.
    ''' BinaryReader reads little-endian in the same field order as UC4Type.
    ''' </summary>
    Public Shared Function ReadUC4File(ByVal FileName As String, ByRef UC4() As UC4Type) As Integer

        Dim NumRecords As Integer
        Dim K As Integer
        Dim UC4Dir As String
        Dim F As System.IO.FileInfo
        Dim Reader As System.IO.BinaryReader
        Dim FS As System.IO.FileStream

        If GenLib.IsLinux Then
            UC4Dir = UCAC4Dir & LinuxDirectoryUC4 & FileName
        Else
            UC4Dir = UCAC4Dir & DirectoryUC4 & FileName
        End If

        F = New System.IO.FileInfo(UC4Dir)
        K = CInt(Math.Round(F.Length / NumBytesPerUC4))
        ReDim UC4(K)
        NumRecords = K

        FS = New System.IO.FileStream(UC4Dir, IO.FileMode.Open, IO.FileAccess.Read)
        Reader = New System.IO.BinaryReader(FS)

        Reader.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        Dim A As UC4Type

        For K = 0 To NumRecords - 1

            A.SeqNum = Reader.ReadInt32
            A.RAmAS = Reader.ReadInt32
            A.DecmAS = Reader.ReadInt32
            A.Mag = Reader.ReadInt16
            A.RAPM = Reader.ReadInt16
            A.DecPM = Reader.ReadInt16
            A.Flags = Reader.ReadInt16
            UC4(K) = A

        Next K

        Reader.Close()
        FS.Close()

        Return NumRecords
    End Function

    ''' <summary>
    ''' Same layout and sizing as ReadUC4File, but reads from the UC4Mag14 directory.
    ''' </summary>
    Public Shared Function ReadUC4Mag14File(ByVal FileName As String, ByRef UC4Mag14() As UC4Type) As Integer
        ' Reads a complete UC4Mag14 zone

        Dim UC4Dir As String
        Dim NumRecords As Integer
        Dim F As System.IO.FileInfo
        Dim K As Integer
        Dim Reader As System.IO.BinaryReader
        Dim FS As System.IO.FileStream

        If GenLib.IsLinux Then
            UC4Dir = UCAC4Dir & LinuxDirUC4Mag14 & FileName
        Else
            UC4Dir = UCAC4Dir & DirUC4Mag14 & FileName
        End If

        F = New System.IO.FileInfo(UC4Dir)
        K = CInt(Math.Round(F.Length / NumBytesPerUC4))
        ReDim UC4Mag14(K)
        NumRecords = K

        FS = New System.IO.FileStream(UC4Dir, IO.FileMode.Open, IO.FileAccess.Read)
        Reader = New System.IO.BinaryReader(FS)

        Reader.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        Dim A As UC4Type

        For K = 0 To NumRecords - 1

            A.SeqNum = Reader.ReadInt32
            A.RAmAS = Reader.ReadInt32
            A.DecmAS = Reader.ReadInt32
            A.Mag = Reader.ReadInt16
            A.RAPM = Reader.ReadInt16
            A.DecPM = Reader.ReadInt16
            A.Flags = Reader.ReadInt16
            UC4Mag14(K) = A

        Next K

        Reader.Close()
        FS.Close()

        Return NumRecords
    End Function

    ''' <summary>
    ''' A MagLim of 14000 or less switches to the UC4Mag14 file of the same name. Only records with
    ''' Mag at or below MagLim are kept, packed from index 0. The return value counts them, and
    ''' later slots hold defaults.
    ''' </summary>
    Public Shared Function ReadUC4Records(ByVal FileName As String, ByRef UC4() As UC4Type, ByVal Rec0 As Integer, ByVal Rec1 As Integer, Optional ByVal MagLim As Integer = 99999) As Integer
        ' Read a range of records from a single zone.  This is used for limited magnitude reads

        Dim MaxNumRecords, NumRecords As Integer
        Dim UC4Dir As String
        Dim R0, R1, J, K As Integer
        Dim F As System.IO.FileInfo
        Dim Reader As System.IO.BinaryReader

        If GenLib.IsLinux Then
            UC4Dir = UCAC4Dir & LinuxDirectoryUC4 & FileName
            If MagLim <= 14000 Then UC4Dir = UCAC4Dir & LinuxDirUC4Mag14 & FileName
        Else
            UC4Dir = UCAC4Dir & DirectoryUC4 & FileName
            If MagLim <= 14000 Then UC4Dir = UCAC4Dir & DirUC4Mag14 & FileName
        End If

        F = New System.IO.FileInfo(UC4Dir)
        MaxNumRecords = CInt(Math.Round(F.Length / NumBytesPerUC4))

        R0 = Rec0
        R1 = Rec1
        ' Clamps the requested range. With 1000 records, Rec0=-3 and Rec1=1200 become R0=0 and
        ' R1=999, so J=1000. A range entirely past the end collapses to the single last record.
        If R1 > MaxNumRecords - 1 Then R1 = MaxNumRecords - 1
        If R0 > R1 Then R0 = R1
        If R0 < 0 Then R0 = 0
        J = R1 - R0 + 1
        ReDim UC4(J)
        NumRecords = J

        Dim FS As System.IO.FileStream
        Dim A As UC4Type

        FS = New System.IO.FileStream(UC4Dir, IO.FileMode.Open, IO.FileAccess.Read)
        Reader = New System.IO.BinaryReader(FS)

        ' Seeks straight to the first wanted record, so the records before it are not read.
        Reader.BaseStream.Seek(R0 * NumBytesPerUC4, IO.SeekOrigin.Begin)

        Dim Nread As Integer = 0
        For K = 0 To J - 1
            A.SeqNum = Reader.ReadInt32
            A.RAmAS = Reader.ReadInt32
            A.DecmAS = Reader.ReadInt32
            A.Mag = Reader.ReadInt16
            A.RAPM = Reader.ReadInt16
            A.DecPM = Reader.ReadInt16
            A.Flags = Reader.ReadInt16

            If A.Mag <= MagLim Then
                UC4(Nread) = A
                Nread += 1
            End If


        Next K

        Reader.Close()
        FS.Close()

        Return Nread
    End Function

    ''' <summary>
    ''' An out-of-range RecNum, or a file with no records, returns Nothing, which for a structure is
    ''' all fields zero. This method always reads the main UC4 directory.
    ''' </summary>
    Public Shared Function ReadUC4Record(ByVal FileName As String, ByVal RecNum As Integer) As UC4Type

        ' Read one record from a single zone
        Dim UC4 As UC4Type
        Dim NumRecords As Integer
        Dim UC4Dir As String
        Dim F As System.IO.FileInfo
        Dim Reader As System.IO.BinaryReader
        Dim FS As System.IO.FileStream

        If GenLib.IsLinux Then
            UC4Dir = UCAC4Dir & LinuxDirectoryUC4 & FileName
        Else
            UC4Dir = UCAC4Dir & DirectoryUC4 & FileName
        End If

        F = New System.IO.FileInfo(UC4Dir)
        NumRecords = CInt(Math.Round(F.Length / NumBytesPerUC4))

        If RecNum < 0 Or RecNum > NumRecords - 1 Then
            UC4 = Nothing
        Else

            FS = New System.IO.FileStream(UC4Dir, IO.FileMode.Open, IO.FileAccess.Read)
            Reader = New System.IO.BinaryReader(FS)

            ' Seeks to RecNum*20 and reads one record's fields in stored order.
            Reader.BaseStream.Seek(RecNum * NumBytesPerUC4, IO.SeekOrigin.Begin)

            UC4.SeqNum = Reader.ReadInt32
            UC4.RAmAS = Reader.ReadInt32
            UC4.DecmAS = Reader.ReadInt32
            UC4.Mag = Reader.ReadInt16
            UC4.RAPM = Reader.ReadInt16
            UC4.DecPM = Reader.ReadInt16
            UC4.Flags = Reader.ReadInt16

            Reader.Close()
            FS.Close()

        End If

        Return UC4

    End Function

    ''' <summary>
    ''' Overwrites one record in place. An out-of-range RecNum does nothing, so the file is never
    ''' extended. Integer fields write 4 bytes and Short fields write 2, keeping the 20-byte layout.
    ''' </summary>
    Private Shared Sub WriteUC4Record(ByVal FileName As String, ByVal RecNum As Integer, ByVal UC4 As UC4Type)
        ' Write one record from a single zone
        Dim UC4Dir As String
        Dim MaxNumRecords As Integer
        Dim F As System.IO.FileInfo
        Dim Writer As System.IO.BinaryWriter
        Dim FS As System.IO.FileStream

        If GenLib.IsLinux Then
            UC4Dir = UCAC4Dir & LinuxDirectoryUC4 & FileName
        Else
            UC4Dir = UCAC4Dir & DirectoryUC4 & FileName
        End If

        F = New System.IO.FileInfo(UC4Dir)
        MaxNumRecords = CInt(Math.Round(F.Length / NumBytesPerUC4))

        If Not (RecNum < 0 Or RecNum > MaxNumRecords - 1) Then
            FS = New System.IO.FileStream(UC4Dir, IO.FileMode.Open, IO.FileAccess.Write)
            Writer = New System.IO.BinaryWriter(FS)

            Writer.BaseStream.Seek(RecNum * NumBytesPerUC4, IO.SeekOrigin.Begin)

            Writer.Write(UC4.SeqNum)
            Writer.Write(UC4.RAmAS)
            Writer.Write(UC4.DecmAS)
            Writer.Write(UC4.Mag)
            Writer.Write(UC4.RAPM)
            Writer.Write(UC4.DecPM)
            Writer.Write(UC4.Flags)
            Writer.Close()
            FS.Close()

        End If

    End Sub

    ''' <summary>
    ''' Bisects an array sorted ascending by RAmAS. 1,296,000,000 mas is 360 degrees, so targets at
    ''' or above it map to the last index, and 0 maps to index 0. Math.Round rounds halves to even.
    ''' For RAs 10,20,30,40 and target 25, M goes 2, 1, 2, stops when M equals R, and returns 2, the
    ''' element just above the target.
    ''' </summary>
    Private Shared Function FindUC4IndexInRA(ByVal UC4() As UC4Type, ByVal NumRec As Long, ByVal RAmAS As Double) As Integer

        Dim Index As Integer
        Dim L, M, R As Integer
        Dim Done As Boolean
        Const MaxRAmAs As Integer = 1296000000

        If RAmAS >= MaxRAmAs Then
            Index = CInt(NumRec - 1)
        ElseIf RAmAS = 0 Then
            Index = 0
        Else

            L = 0
            R = CInt(NumRec - 1)
            M = CInt(Math.Round(NumRec / 2.0#))

            ' The loop ends once the rounded midpoint lands on either bound, so the result may sit
            ' one element either side of the exact crossing.
            Do While Not Done
                If UC4(M).RAmAS > RAmAS Then
                    R = M
                    M = CInt(Math.Round((L + R) / 2.0#))
                    If M = R Or M = L Then
                        Done = True
                    End If
                Else
                    L = M
                    M = CInt(Math.Round((L + R) / 2.0#))
                    If M = R Or M = L Then
                        Done = True
                    End If
                End If
            Loop

            Index = M
        End If
        Return Index

    End Function

    ''' <summary>
    ''' Same bisection as FindUC4IndexInRA, applied to a UC4Mag14 array.
    ''' </summary>
    Private Shared Function FindUC4Mag14IndexInRA(ByVal UC4Mag14() As UC4Type, ByVal NumRec As Long, ByVal RAmAS As Double) As Integer

        Dim Index As Integer
        Dim L, M, R As Integer
        Dim Done As Boolean
        Const MaxRAmAs As Integer = 1296000000

        If RAmAS >= MaxRAmAs Then
            Index = CInt(NumRec - 1)
        ElseIf RAmAS = 0 Then
            Index = 0
        Else

            L = 0
            R = CInt(NumRec - 1)
            M = CInt(Math.Round(NumRec / 2.0#))

            Do While Not Done
                If UC4Mag14(M).RAmAS > RAmAS Then
                    R = M
                    M = CInt(Math.Round((L + R) / 2.0#))
                    If M = R Or M = L Then
                        Done = True
                    End If
                Else
                    L = M
                    M = CInt(Math.Round((L + R) / 2.0#))
                    If M = R Or M = L Then
                        Done = True
                    End If
                End If
            Loop

            Index = M
        End If
        Return Index

    End Function

    ''' <summary>
    ''' Fills a 181 by 361 grid. On Linux it reads LinuxIndex.UC4B as 32-bit integers, zone-major
    ''' with the RA degree varying fastest. Otherwise FileGet reads the whole array from Index.UC4
    ''' using Visual Basic binary file conventions.
    ''' </summary>
    Private Shared Sub ReadUC4Index(ByRef Index(,) As Integer)

        Dim [Lib] As String
        Dim K, J As Integer
        ReDim Index(180, 360)
        Dim F As Integer
        F = FreeFile()
        Dim Reader As System.IO.BinaryReader

        If GenLib.IsLinux Then
            [Lib] = UCAC4Dir & LinuxDirectoryUC4 & "LinuxIndex.UC4B"
            Reader = New System.IO.BinaryReader(System.IO.File.Open([Lib], IO.FileMode.Open))
            For K = 0 To 180
                For J = 0 To 360
                    Index(K, J) = Reader.ReadInt32()
                Next J
            Next K
            Reader.Close()

        Else
            [Lib] = UCAC4Dir & DirectoryUC4 & "Index.UC4"
            FileOpen(F, [Lib], OpenMode.Binary, OpenAccess.Read)
            FileGet(F, Index)
            FileClose(F)
        End If

    End Sub

    ''' <summary>
    ''' Same as ReadUC4Index, but loads the UC4Mag14 index from its own directory.
    ''' </summary>
    Private Shared Sub ReadUC4Mag14Index(ByRef Mag14Index(,) As Integer)

        Dim [Lib] As String
        Dim K, J As Integer
        ReDim Mag14Index(180, 360)
        Dim F As Integer = FreeFile()
        Dim Reader As System.IO.BinaryReader

        If GenLib.IsLinux Then
            [Lib] = UCAC4Dir & LinuxDirUC4Mag14 & "LinuxIndex.UC4B"
            Reader = New System.IO.BinaryReader(System.IO.File.Open([Lib], IO.FileMode.Open))
            For K = 0 To 180
                For J = 0 To 360
                    Mag14Index(K, J) = Reader.ReadInt32()
                Next J
            Next K
            Reader.Close()

        Else
            [Lib] = UCAC4Dir & DirUC4Mag14 & "Index.UC4"
            FileOpen(F, [Lib], OpenMode.Binary, OpenAccess.Read)
            FileGet(F, Mag14Index)
            FileClose(F)
        End If

    End Sub
    ''' <summary>
    ''' Appends the stars of one zone between two RA degrees to Cat, starting at NumCat. The range
    ''' widens by one record on each side of the indexed positions, and ReadUC4Records clamps it.
    ''' Entries beyond Cat.Length are dropped, but NumCat still grows by the full count.
    ''' </summary>
    Private Shared Sub ReadUC4SubCat(ByVal Zone As Integer, ByVal RADeg0 As Integer, ByVal RADeg1 As Integer, ByVal MagLim As Integer, ByVal Cat() As UC4Type, ByRef NumCat As Integer)

        Dim R0, R1, J, I As Integer
        Dim C(1) As UC4Type

        ' Only the grid matching the magnitude limit is loaded, so a session using only one kind
        ' of limit never reads the other index file.
        If UC4Index(10, 10) = 0 And MagLim > 14000 Then ReadUC4Index(UC4Index)
        If UC4Mag14Index(10, 10) = 0 And MagLim <= 14000 Then ReadUC4Mag14Index(UC4Mag14Index)

        If MagLim > 14000 Then
            R0 = UC4Index(Zone, RADeg0) - 1
            If R0 < 0 Then
                R0 = 0
            End If
            R1 = UC4Index(Zone, RADeg1) + 1
            J = ReadUC4Records(GetUC4FileName(Zone), C, R0, R1, MagLim)
            For I = 0 To J - 1
                Dim Index As Integer = I + NumCat
                If Index < Cat.Length Then Cat(Index) = C(I)
            Next I
            NumCat += J
        Else
            R0 = UC4Mag14Index(Zone, RADeg0) - 1
            If R0 < 0 Then
                R0 = 0
            End If
            R1 = UC4Mag14Index(Zone, RADeg1) + 1
            ' The zone file name is the same in both branches. ReadUC4Records picks the UC4Mag14
            ' directory from the same MagLim test, so the Mag14 index and the Mag14 file stay
            ' paired.
            J = ReadUC4Records(GetUC4FileName(Zone), C, R0, R1, MagLim)
            For I = 0 To J - 1
                Dim Index As Integer = I + NumCat
                If Index < Cat.Length Then Cat(Index) = C(I)
            Next I
            NumCat += J
        End If


    End Sub

    ''' <summary>
    ''' Works in three phases. First it traces the circle's edge to find, for each 1-degree Dec
    ''' zone, the lowest and highest RA reached. Next it reads those RA degree ranges into a buffer.
    ''' Last it keeps the buffered stars whose catalog position lies within RadRad, up to MaxStars,
    ''' and sets NumCat to that count.
    ''' </summary>
    Public Shared Sub MakeUC4Catalog(ByVal RARad0 As Double, ByVal DecRad0 As Double, ByVal RadRad As Double, ByVal MagLim As Integer, ByVal Cat() As UC4Type, ByRef NumCat As Integer, ByVal MaxStars As Integer)
        ' Returns a UC4 catalog centered on RA0,Dec0 within RadRad

        Dim ThetaRad, PhiRad As Double
        Dim P0, U, V, PIt As MathLib.Vect3
        Dim Cost, Sint, Dist As Double
        Dim ThetaIt, PhiIt As Double
        Dim TL, PL, RA, Dec As Double
        Dim L, M As Integer
        Dim LowRA(180) As Double
        Dim HighRA(180) As Double
        Dim I0, I1, I2 As Integer
        Const BigCat As Integer = 250000
        ' Buffer of 250,001 entries. ReadUC4SubCat drops stars beyond it while I2 keeps counting
        ' them.
        Dim UC4BigCat(BigCat) As UC4Type

        ' Set Limits so we can later search only a smaller area

        If RARad0 >= 2 * Math.PI Then RARad0 = RARad0 - 2 * Math.PI
        If RARad0 < 0 Then RARad0 = RARad0 + 2 * Math.PI

        ' Each zone starts with an empty range at the centre RA. A zone stays empty, and is
        ' skipped later, unless the boundary walk or a pole test widens it.
        For M = 1 To 180
            LowRA(M) = RARad0
            HighRA(M) = RARad0
        Next M
        ' Angular step around the circle. It is 0.005/RadRad capped at 0.05 rad, so the spacing
        ' along the edge is about 0.005 rad for larger circles. RadRad=0.5 gives 0.01, about 629
        ' steps; RadRad=0.01 is capped, giving 126 steps.
        PhiIt = 0.005 / RadRad
        If PhiIt > 0.05 Then PhiIt = 0.05

        ' Make Tangent Plane Unit Vectors

        ThetaRad = 0.5 * Math.PI - DecRad0
        PhiRad = RARad0
        P0 = ACT.ThetaPhiToX(ThetaRad, PhiRad)
        MathLib.TangentPlane(P0, U, V)

        ' Step around boundary

        For ThetaIt = 0 To 2 * Math.PI Step PhiIt
            Cost = Math.Cos(ThetaIt)
            Sint = Math.Sin(ThetaIt)

            ' Each boundary point is P0 offset by RadRad in the direction (Cost·U + Sint·V) in the
            ' tangent plane, then turned back into angles by ACT.XtoThetaPhi.
            PIt.X = P0.X + RadRad * (Cost * U.X + Sint * V.X)
            PIt.Y = P0.Y + RadRad * (Cost * U.Y + Sint * V.Y)
            PIt.Z = P0.Z + RadRad * (Cost * U.Z + Sint * V.Z)

            ACT.XtoThetaPhi(PIt, 1, TL, PL)
            RA = PL
            Dec = 0.5 * Math.PI - TL
            ' Zone index is floor(Dec in degrees + 90). Dec -0.5° gives zone 89, and Dec +89.3°
            ' gives zone 179.
            M = CInt(Int(MathLib.RadToDeg(Dec) + 90.0#))
            ' Unwraps RA around the centre so a range crossing 0 stays contiguous. With the centre
            ' at 0.05 rad and a point at 6.25 rad, the point becomes about -0.033 rad, giving a
            ' negative low bound.
            If Math.Abs(RA - RARad0) >= Math.PI Then
                If RARad0 < Math.PI And RA >= Math.PI Then
                    RA = RA - 2 * Math.PI
                End If
                If RARad0 >= Math.PI And RA < Math.PI Then
                    RA = RA + 2 * Math.PI
                End If
            End If
            LowRA(M) = Math.Min(LowRA(M), RA)
            HighRA(M) = Math.Max(HighRA(M), RA)
        Next ThetaIt

        ' A non-positive colatitude minus radius means the circle covers the north pole. Zones are
        ' opened to full RA from 179 downward, one per whole degree of overshoot: -0.03 rad is
        ' about 1.72°, which opens zones 179 and 178.
        Dist = ThetaRad - RadRad
        If Dist <= 0.0# Then
            For L = 0 To CInt(Int(-Dist * (360.0# / (2 * Math.PI))))
                M = 179 - L
                LowRA(M) = 0
                HighRA(M) = 2 * Math.PI
            Next L
        End If
        ' A circle edge within 1° of the pole also forces the top zone to full RA, because
        ' boundary points there may miss much of the RA range.
        If MathLib.RadToDeg(Math.Abs(Dist)) <= 1.0# Then
            LowRA(179) = 0
            HighRA(179) = 2 * Math.PI
        End If

        ' The same tests for the south pole, filling zones upward from 0.
        Dist = ThetaRad + RadRad
        If Dist > Math.PI Then
            For L = 0 To CInt(Int((Dist - Math.PI) * (360.0# / (2 * Math.PI))))
                M = L
                LowRA(M) = 0
                HighRA(M) = 2 * Math.PI
            Next L
        End If

        If MathLib.RadToDeg(Math.Abs(Dist - Math.PI)) <= 1.0# Then
            LowRA(0) = 0
            HighRA(0) = 2 * Math.PI
        End If

        For M = 0 To 179
            If LowRA(M) <> HighRA(M) Then
                ' One zone each time

                If LowRA(M) < 0.0# Then
                    ' A negative low bound splits the read into two. For low -2.5° and high 3.2°,
                    ' it reads degrees 357 to 360 and then 0 to 4.
                    I0 = CInt(Int(360.0# + MathLib.RadToDeg(LowRA(M))))
                    I1 = 360
                    ReadUC4SubCat(M, I0, I1, MagLim, UC4BigCat, I2)
                    I0 = 0
                    I1 = CInt(1.0# + Int(MathLib.RadToDeg(HighRA(M))))
                    If I1 > 360 Then I1 = 360
                    ReadUC4SubCat(M, I0, I1, MagLim, UC4BigCat, I2)
                End If

                ' A high bound past 2π likewise splits into the low bound up to 360, then 0 up to
                ' the overshoot.
                If HighRA(M) > 2.0# * Math.PI Then
                    I0 = CInt(Int(MathLib.RadToDeg(LowRA(M))))
                    I1 = 360
                    ReadUC4SubCat(M, I0, I1, MagLim, UC4BigCat, I2)
                    I0 = 0
                    I1 = CInt(1.0# + Int(MathLib.RadToDeg(HighRA(M)) - 360.0#))
                    If I1 > 360 Then I1 = 360
                    ReadUC4SubCat(M, I0, I1, MagLim, UC4BigCat, I2)
                End If

                If LowRA(M) >= 0.0# And HighRA(M) <= 2.0# * Math.PI Then
                    I0 = CInt(Int(MathLib.RadToDeg(LowRA(M))))
                    ' Adding 1 after flooring rounds the upper degree up so edge stars are
                    ' included. It is capped at 360, the last index column.
                    I1 = CInt(1.0# + Int(MathLib.RadToDeg(HighRA(M))))
                    If I1 > 360 Then I1 = 360
                    ReadUC4SubCat(M, I0, I1, MagLim, UC4BigCat, I2)
                End If

            End If

            ' End tests of correct range
        Next M

        ' Copy UC4BigCat to Cat, keeping the stars within RadRad
        NumCat = 0
        ' Each candidate is first copied into Cat(NumCat), but NumCat advances only if the star is
        ' inside RadRad and below MaxStars. A rejected star is therefore overwritten by the next
        ' one. Distances use catalog positions without proper motion.
        For L = 0 To Math.Min(I2 - 1, BigCat)
            If NumCat <= Cat.Length Then
                Cat(NumCat) = UC4BigCat(L)
                RA = MathLib.MasToRad(UC4BigCat(L).RAmAS)
                Dec = MathLib.MasToRad(UC4BigCat(L).DecmAS)
                Dist = MathLib.ArcLengthRADec(RARad0, DecRad0, RA, Dec)
                If Dist < RadRad And NumCat < MaxStars Then
                    NumCat += 1
                End If
            End If
        Next L

    End Sub

    ''' <summary>
    ''' Converts the stored position without applying proper motion.
    ''' </summary>
    Private Shared Sub UC4ToRADecRad(ByVal UC4 As UC4Type, ByRef RARad As Double, ByRef DecRad As Double)
        RARad = MathLib.MasToRad(UC4.RAmAS)
        DecRad = MathLib.MasToRad(UC4.DecmAS)
    End Sub

    ''' <summary>
    ''' Moves the star from CatEpoch to Epoch. Dec gains DecPM times the elapsed years and is
    ''' clamped to ±π/2. The RA shift is divided by cos(Dec), with cos floored at 1e-5 near the
    ''' poles. Example: DecmAS 36,000,000 with DecPM 100 over 10 years gives 36,001,000 mas, about
    ''' 10.000278°.
    ''' </summary>
    Public Shared Sub UC4ToRad(ByVal UC4 As UC4Type, ByVal Epoch As Double, ByRef RARad As Double, ByRef DecRad As Double, Optional ByVal CatEpoch As Double = 2000.0)

        Dim Dmas, DTY, RaMas, DTX, Icosd As Double
        Dim HalfPiLimit As Double = 0.5 * Math.PI

        DTY = Epoch - CatEpoch
        DTX = Epoch - CatEpoch

        Dmas = UC4.DecmAS + UC4.DecPM * DTY

        DecRad = (Math.PI / 180.0#) * (Dmas / 3600000.0#)

        If DecRad < -HalfPiLimit Then DecRad = -HalfPiLimit
        If DecRad > HalfPiLimit Then DecRad = HalfPiLimit

        Icosd = Math.Cos(DecRad)
        If Icosd < 0.00001 Then Icosd = 0.00001

        RaMas = UC4.RAmAS + UC4.RAPM * DTX / Icosd

        RARad = (Math.PI / 180.0#) * (RaMas / 3600000.0#)

        ' A single 2π correction suffices while the proper-motion shift stays under a full turn.
        If RARad < 0 Then RARad += 2 * Math.PI
        If RARad > 2 * Math.PI Then RARad -= 2.0# * Math.PI
    End Sub

    ''' <summary>
    ''' Stars are selected within RadRad using catalog positions, up to 10,000, then compared at
    ''' positions moved to Epoch. DistAS converts radians to arcseconds, so 1e-5 rad is about 2.06".
    ''' With no candidates it returns Nothing and leaves DistAS unchanged.
    ''' </summary>
    Public Shared Function FindNearestUC4(ByVal RARad0 As Double, ByVal DecRad0 As Double, ByVal RadRad As Double, ByVal Epoch As Double, ByRef DistAS As Double, Optional ByVal MagLim As Integer = 99999) As UC4Type

        Dim B(10000) As UC4Type, N As Integer
        Dim I, Imin As Integer
        Dim RARad, DecRad, Dist, Distmin As Double

        MakeUC4Catalog(RARad0, DecRad0, RadRad, MagLim, B, N, 10000)

        If N = 0 Then
            FindNearestUC4 = Nothing
            Exit Function
        End If

        Imin = -1
        Distmin = 1.0E+30
        For I = 0 To N - 1
            UC4ToRad(B(I), Epoch, RARad, DecRad)
            Dist = MathLib.ArcLengthRADec(RARad0, DecRad0, RARad, DecRad)
            If Dist < Distmin Then
                Distmin = Dist
                Imin = I
            End If
        Next I
        DistAS = Distmin * (180.0# / Math.PI) * 3600.0#
        FindNearestUC4 = B(Imin)
    End Function

    ''' <summary>
    ''' Tests bit value 32 of Flags.
    ''' </summary>
    Public Shared Function IsTycho(ByVal UC4 As UC4Type) As Boolean

        If (UC4.Flags And 32) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Tests bit value 2048 of Flags.
    ''' </summary>
    Public Shared Function IsTychoSAO(ByVal UC4 As UC4Type) As Boolean

        If (UC4.Flags And 2048) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Opens each of the 180 zone files once to read its record 0. The sentinel in slot 180 closes
    ''' the half-open range of zone 179, so the largest accepted sequence number still falls inside
    ''' it.
    ''' </summary>
    Private Shared Sub MakeSeqNumIndex()

        ' Reads first record in each UC4 zone file
        Dim I As Integer

        For I = 0 To 179
            Dim TempUC4 As UC4Type = ReadUC4Record(GetUC4FileName(I), 0)
            UC4SeqNum(I) = TempUC4.SeqNum
        Next I

        UC4SeqNum(180) = 112466259

    End Sub

    ''' <summary>
    ''' The table is built on the first call, detected by slot 10 being zero. Out-of-range numbers
    ''' return Nothing. A linear scan finds the zone whose range holds SeqNum, and the record offset
    ''' is SeqNum minus that zone's first number. For example, a zone starting at 5000 puts 5012 at
    ''' record 12, which relies on consecutive numbering within each zone.
    ''' </summary>
    Public Shared Function ReadUC4RecordBySeqNum(ByVal SeqNum As Integer) As UC4Type

        Dim I, J As Integer
        Dim Done As Boolean

        If UC4SeqNum(10) = 0 Then MakeSeqNumIndex()  ' Run First Time Only

        If SeqNum < 1 Or SeqNum > MaxUC4SeqNum Then
            ReadUC4RecordBySeqNum = Nothing
            Exit Function
        End If

        I = -1
        Do While Not Done
            I += 1
            If SeqNum >= UC4SeqNum(I) And SeqNum < UC4SeqNum(I + 1) Then Done = True
        Loop

        'From Z000 to Z179, read until get record, then find it
        J = SeqNum - UC4SeqNum(I)
        ReadUC4RecordBySeqNum = ReadUC4Record(GetUC4FileName(I), J)

    End Function

    ''' <summary>
    ''' Same zone and offset lookup as ReadUC4RecordBySeqNum. Invalid numbers return silently, and
    ''' WriteUC4Record ignores offsets beyond the file.
    ''' </summary>
    Private Shared Sub WriteUC4RecordBySeqNum(ByVal SeqNum As Integer, ByVal UC4 As UC4Type)

        Dim I, J As Integer
        Dim Done As Boolean

        If UC4SeqNum(10) = 0 Then MakeSeqNumIndex()  ' Run First Time Only

        If SeqNum < 1 Or SeqNum > MaxUC4SeqNum Then
            Exit Sub
        End If

        I = -1
        Do While Not Done
            I += 1
            If SeqNum >= UC4SeqNum(I) And SeqNum < UC4SeqNum(I + 1) Then Done = True
        Loop

        'From Z000 to Z179, read until get record, then find it
        J = SeqNum - UC4SeqNum(I)
        WriteUC4Record(GetUC4FileName(I), J, UC4)

    End Sub

End Class
