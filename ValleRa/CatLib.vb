
''' <summary>
''' Loads several fixed-column astronomical catalog text files from one folder into shared,
''' fixed-size arrays that the rest of the program reads directly. ReadCatalogs is the only public
''' entry point; it runs each private reader once and then sets IsLoaded, so later calls do nothing.
''' NGC and IC entries are indexed by catalog number, with positions and descriptive fields written
''' by separate readers into the same slots, while SAO entries are indexed by SAO number. Names and
''' open clusters are filled in file order and then Shell-sorted by name length. Each reader skips a
''' missing file and reports read errors with a message box instead of throwing.
''' </summary>
Public Class CatLib
    ''' <summary>
    ''' Each array below uses its constant as the upper bound, so it has one more element than the
    ''' constant and catalog numbers from 1 up to the constant index it directly.
    ''' </summary>
    Public Const NumNames As Integer = 227
    Public Const NumNGC As Integer = 7840
    Public Const NumIC As Integer = 5386
    Public Const NumSAO As Integer = 258997
    Public Const NumOpen As Integer = 2174
    Public Const NumWDS As Integer = 125000
    ''' <summary>
    ''' Every reader builds its file path by appending a file name to this folder, so it must be
    ''' changed before ReadCatalogs runs to take effect.
    ''' </summary>
    Public Shared Folder As String = "C:\Users\Observer\Documents\PlateSolve3Catalogs\Catalogs"
    ''' <summary>
    ''' Set after all readers return, whether or not their files existed or were read without error.
    ''' </summary>
    Public Shared IsLoaded As Boolean

    ''' <summary>
    ''' Catalog is "N" for a blank catalog column, or "X" with Number "0" when the catalog number is
    ''' not numeric; NameLength is the sort key used by ShellSortNames.
    ''' </summary>
    Public Structure NamesType
        Dim Name As String
        Dim Catalog As String
        Dim Number As String
        Dim Comments As String
        Dim NameLength As Integer
    End Structure

    Public Shared Names(NumNames) As NamesType

    ''' <summary>
    ''' Shared by NGCCat and ICCat: the positions come from the position files, while
    ''' classification, constellation and magnitude come from ngc2000.txt, with 99 meaning no
    ''' magnitude.
    ''' </summary>
    Public Structure NGCICType
        Dim RaRad2000 As Double
        Dim DecRad2000 As Double
        Dim Classification As String
        Dim Constellation As String
        Dim Mag As Double
    End Structure

    Public Shared NGCCat(NumNGC) As NGCICType
    Public Shared ICCat(NumIC) As NGCICType

    Public Structure OpenType
        Dim RaRad2000 As Double
        Dim DecRad2000 As Double
        Dim Name As String
        Dim Diam As Single
        Dim Members As Integer
        Dim NameLength As Integer
    End Structure
    Public Shared OpenCat(NumOpen) As OpenType

    ''' <summary>
    ''' Coordinates are already in radians in the file; absent proper motions are stored as 0,
    ''' absent magnitudes as 99 and an absent HD number as 0.
    ''' </summary>
    <Serializable()> Structure SAOType
        Dim RaRad2000 As Double
        Dim DecRad2000 As Double
        Dim PMRA As Single
        Dim PMDec As Single
        Dim Vmag As Single
        Dim Pmag As Single
        Dim HD As Integer
        Dim SPType As String
    End Structure

    Public Structure WDSType
        Dim RaRad2000 As Double
        Dim DecRad2000 As Double
        Dim Name As String
        Dim Components As Integer
        Dim Mag1 As Single
        Dim Mag2 As Single
        Dim SpType As String
        Dim Year1 As Integer
        Dim Year2 As Integer
        Dim PA1 As Integer
        Dim PA2 As Integer
        Dim Sep1 As Single
        Dim Sep2 As Single
    End Structure

    Public Shared SAOCat(NumSAO) As SAOType
    Public Shared WDSCat(NumWDS) As WDSType

    ''' <summary>
    ''' Adds classification, constellation and magnitude to the NGC and IC entries; it writes only
    ''' these fields, so its results do not depend on whether the position readers ran first.
    ''' </summary>
    Private Shared Sub ReadNGC2000()
        Dim Fname = Folder & "\ngc2000.txt"
        Dim Num As String
        Dim Catalog As String
        Dim Constellation As String
        Dim Classification As String
        Dim MagStr As String
        If System.IO.File.Exists(Fname) Then
            Try
                Using FS = New System.IO.StreamReader(Fname)
                    Dim InStr As String
                    Dim Count As Integer
                    Do Until FS.EndOfStream
                        InStr = FS.ReadLine
                        Catalog = Extract(InStr, 1, 1)
                        ' A blank catalog letter marks an NGC object.
                        If Catalog = " " Then Catalog = "N"
                        Num = Extract(InStr, 2, 5)
                        Classification = Extract(InStr, 7, 9)
                        Constellation = Extract(InStr, 30, 32)
                        MagStr = Trim(Extract(InStr, 41, 44))
                        ' A blank magnitude becomes the 99 placeholder; otherwise a zero is
                        ' appended, so "8.4" becomes "8.40" and "12." becomes "12.0", both still
                        ' numeric when converted to Double by the assignment below.
                        If MagStr = "" Then
                            MagStr = 99
                        Else
                            MagStr = MagStr & "0"
                        End If
                        If Catalog = "N" Then
                            NGCCat(Num).Mag = MagStr
                            NGCCat(Num).Classification = Classification
                            NGCCat(Num).Constellation = Constellation
                        End If
                        If Catalog = "I" Then
                            ICCat(Num).Mag = MagStr
                            ICCat(Num).Classification = Classification
                            ICCat(Num).Constellation = Constellation
                        End If
                        Count = Count + 1
                    Loop
                End Using
            Catch
                ' Any exception ends the read of the whole file; entries stored before it are
                ' kept.
                MsgBox("Error reading ngc2000.dat")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills Names in file order, one entry per line, then sorts them by name length.
    ''' </summary>
    Private Shared Sub ReadNames()
        Dim Fname = Folder & "\names.txt"
        If System.IO.File.Exists(Fname) Then
            Try
                Using FS = New System.IO.StreamReader(Fname)
                    Dim Count As Integer
                    Dim Name As String
                    Dim Catnum As String
                    Dim Cat As String
                    Dim Comments As String
                    Do Until FS.EndOfStream
                        Dim InStr As String = FS.ReadLine
                        Name = Trim(Extract(InStr, 1, 35))
                        Cat = Extract(InStr, 37, 37)
                        If Cat = " " Then Cat = "N"
                        Catnum = Extract(InStr, 38, 41)
                        Dim Number As Integer
                        ' A non-numeric catalog number marks the entry with catalog "X" and number
                        ' 0 rather than skipping it.
                        If IsNumeric(Catnum) Then
                            Number = Catnum
                        Else
                            Cat = "X"
                            Number = 0
                        End If
                        Comments = Extract(InStr, 43, 70)
                        ' A file with more than NumNames + 1 lines makes this index throw; the
                        ' Catch then exits before the sort.
                        Names(Count).Name = Name
                        Names(Count).Catalog = Cat
                        Names(Count).Number = Number
                        Names(Count).Comments = Comments
                        Names(Count).NameLength = Len(RemoveWhiteSpace(Name))
                        Count += 1
                    Loop
                End Using
            Catch
                MsgBox("Error reading names.dat")
                Exit Sub
            End Try
        End If
        ' Runs even when the file is missing, in which case every entry is empty and has
        ' NameLength 0.
        ShellSortNames()
    End Sub

    ''' <summary>
    ''' Shell sort of Names by ascending NameLength using gaps 1, 4, 13, 40, 121...; slots left
    ''' empty have NameLength 0 and end up ahead of filled ones, and the order of equal lengths is
    ''' not preserved.
    ''' </summary>
    Private Shared Sub ShellSortNames()
        Dim dist, ii, jj As Long
        Dim temp As NamesType
        Dim lo, hi As Long
        lo = LBound(Names)
        ' The range stops one below the upper bound, so the last array element stays where it is.
        hi = UBound(Names) - 1
        Dim sz As Long
        sz = (hi - lo) + 1%
        ' Grows the gap past the element count: with 227 elements it goes 1, 4, 13, 40, 121, 364,
        ' and the first pass below divides it back to 121, then 40, 13, 4 and 1.
        Do : dist = (dist * 3) + 1 : Loop While dist <= sz
        Do
            dist = dist \ 3%
            For ii = (dist + lo) To hi
                jj = ii
                temp = Names(ii)
                Do While (Names(jj - dist).NameLength > temp.NameLength)
                    Names(jj) = Names(jj - dist)
                    jj -= dist
                    ' Stops the shift once the next comparison would fall below lo, so the loop
                    ' never reads outside the sorted range.
                    If (jj - dist) < lo Then Exit Do
                Loop
                Names(jj) = temp
            Next ii
        Loop Until dist = 1%
    End Sub

    ''' <summary>
    ''' Same gapped insertion sort as ShellSortNames, applied to OpenCat by NameLength; with 2174
    ''' elements the gap grows to 3280, and the passes use 1093, 364, 121, 40, 13, 4 and 1.
    ''' </summary>
    Private Shared Sub ShellSortOpens()
        Dim dist, ii, jj As Long
        Dim temp As OpenType
        Dim lo, hi As Long
        lo = LBound(OpenCat)
        hi = UBound(OpenCat) - 1
        Dim sz As Long
        sz = (hi - lo) + 1%
        Do : dist = (dist * 3) + 1 : Loop While dist <= sz
        Do
            dist = dist \ 3%
            For ii = (dist + lo) To hi
                jj = ii
                temp = OpenCat(ii)
                Do While (OpenCat(jj - dist).NameLength > temp.NameLength)
                    OpenCat(jj) = OpenCat(jj - dist)
                    jj -= dist
                    If (jj - dist) < lo Then Exit Do
                Loop
                OpenCat(jj) = temp
            Next ii
        Loop Until dist = 1%
    End Sub

    ''' <summary>
    ''' Stores J2000 positions in ICCat, indexed by the IC number read from each line.
    ''' </summary>
    Private Shared Sub ReadICPos()
        Dim Fname = Folder & "\icpos.txt"
        Dim Count As Integer
        Dim RAStr As String
        Dim DecStr As String
        Dim Des As String
        Dim RARad, DecRad As Double
        Dim Num As Integer
        If System.IO.File.Exists(Fname) Then
            Try
                Using FS = New System.IO.StreamReader(Fname)
                    Do Until FS.EndOfStream
                        Dim InStr As String = FS.ReadLine
                        Des = Extract(InStr, 3, 6)
                        ' A line without a numeric designation is reported with its line count and
                        ' skipped.
                        If IsNumeric(Des) Then
                            Num = Des
                        Else
                            MsgBox("Error reading number, line = " & Count)
                            Count += 1
                            Continue Do
                        End If
                        RAStr = Extract(InStr, 22, 34)
                        DecStr = Extract(InStr, 36, 48)
                        RARad = Trim(StrToRARad(RAStr))
                        DecRad = Trim(StrToDecRad(DecStr))
                        ' Results at or below -1E+10 are reported as conversion failures, but the
                        ' value is still stored.
                        If RARad <= -1E+10 Then MsgBox("Error Reading RA, Str = " & RAStr & " RARad = " & RARad)
                        If DecRad <= -1E+10 Then MsgBox("Error reading dec, Str = " & DecStr & " DecRad = " & DecRad)
                        ' The range message does not prevent the write below; index 0 is a valid
                        ' slot, while a number above NumIC throws and the Catch ends the read.
                        If Num > CatLib.NumIC Or Num < 1 Then MsgBox("Error in designation, outside of range, Des = " & Num)
                        ICCat(Num).RaRad2000 = RARad
                        ICCat(Num).DecRad2000 = DecRad
                        Count += 1
                    Loop
                End Using
            Catch
                MsgBox("Error reading icpos.dat")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills SAOCat, indexed by the SAO number in the first six columns of each line.
    ''' </summary>
    Private Shared Sub ReadSAO()
        Dim Fname = Folder & "\sao.txt"
        Dim InStr As String
        Dim S1 As Double = GetTimeInSeconds()
        Dim Mag As String
        Dim PmagStr As String
        Dim Count As Integer
        Dim SAONum As Integer
        Dim RARad, DecRad As Double
        Dim HD As Integer
        Dim PMRAStr As String
        Dim PMDecStr As String
        Dim PMRA As Single
        Dim PMDec As Single
        Dim Vmag As Single
        Dim Pmag As Single
        Dim SPTypeStr As String
        Dim HDStr As String

        If System.IO.File.Exists(Fname) Then
            Try
                Using FS = New System.IO.StreamReader(Fname)
                    Do Until FS.EndOfStream
                        InStr = FS.ReadLine

                        ' A non-numeric number here throws, and the Catch stops the whole read.
                        SAONum = Extract(InStr, 1, 6)

                        ' Lines with "D" in column 7 are counted but leave their slot unchanged.
                        If Extract(InStr, 7, 7) <> "D" Then

                            RARad = Extract(InStr, 184, 193)
                            DecRad = Extract(InStr, 194, 204)
                            PMRAStr = Extract(InStr, 18, 22)
                            PMDecStr = Extract(InStr, 52, 57)
                            Mag = Extract(InStr, 81, 84)
                            PmagStr = Extract(InStr, 77, 80)
                            SPTypeStr = Extract(InStr, 85, 87)
                            HDStr = Extract(InStr, 118, 123)
                            ' Each optional field falls back to a default when not numeric: 0 for
                            ' proper motions and HD, 99 for magnitudes.
                            If IsNumeric(PMRAStr) Then PMRA = PMRAStr Else PMRA = 0.0!
                            If IsNumeric(PMDecStr) Then PMDec = PMDecStr Else PMDec = 0.0!
                            If IsNumeric(PmagStr) Then Pmag = PmagStr Else Pmag = 99.0!
                            If IsNumeric(Mag) Then Vmag = Mag Else Vmag = 99.0!
                            If IsNumeric(HDStr) Then HD = HDStr Else HD = 0

                            SAOCat(SAONum).RaRad2000 = RARad
                            SAOCat(SAONum).DecRad2000 = DecRad
                            SAOCat(SAONum).PMRA = PMRA
                            SAOCat(SAONum).PMDec = PMDec
                            SAOCat(SAONum).Vmag = Vmag

                            SAOCat(SAONum).Pmag = Pmag
                            SAOCat(SAONum).SPType = SPTypeStr
                            SAOCat(SAONum).HD = HD
                        End If
                        Count += 1
                    Loop
                End Using
            Catch
                MsgBox("Error reading sao.dat")
                Exit Sub
            End Try
        End If
        Dim S2 As Double = GetTimeInSeconds()
    End Sub

    ''' <summary>
    ''' Fills OpenCat in file order, converting the sexagesimal RA and Dec text to radians, then
    ''' sorts the entries by name length.
    ''' </summary>
    Private Shared Sub ReadOpen()
        Dim Fname = Folder & "\openclusters.dat"
        Dim RAStr As String
        Dim DecStr As String
        Dim DiamStr As String
        Dim RA As Double
        Dim Dec As Double
        Dim Membersstr As String
        Dim Diam As Double
        Dim Members As Integer
        Dim Count As Integer
        Dim Name As String
        If System.IO.File.Exists(Fname) Then
            Try
                Using FS = New System.IO.StreamReader(Fname)
                    Do Until FS.EndOfStream
                        Dim InStr As String = FS.ReadLine
                        RAStr = Extract(InStr, 19, 26)
                        DecStr = Extract(InStr, 28, 36)
                        RA = StrToRARad(RAStr)
                        Dec = StrToDecRad(DecStr)
                        Name = Trim(Extract(InStr, 1, 17))
                        DiamStr = Extract(InStr, 42, 47)
                        Membersstr = Extract(InStr, 94, 96)
                        ' A missing diameter or member count is stored as 0.
                        If IsNumeric(DiamStr) Then Diam = DiamStr Else Diam = 0.0#
                        If IsNumeric(Membersstr) Then Members = Membersstr Else Members = 0
                        OpenCat(Count).RaRad2000 = RA
                        OpenCat(Count).DecRad2000 = Dec
                        OpenCat(Count).Name = Name
                        OpenCat(Count).Diam = Diam
                        OpenCat(Count).Members = Members
                        ' The sort key used by ShellSortOpens.
                        OpenCat(Count).NameLength = Len(RemoveWhiteSpace(Name))
                        Count += 1
                    Loop
                End Using
            Catch
                MsgBox("Error reading sao.dat")
                Exit Sub
            End Try
        End If
        ' Skipped when an exception exits the Sub above, so a partial read leaves the clusters in
        ' file order.
        ShellSortOpens()
    End Sub

    ''' <summary>
    ''' Stores J2000 positions in NGCCat by NGC number, with the same skipping and error reports as
    ''' ReadICPos.
    ''' </summary>
    Private Shared Sub ReadNGCPos()
        Dim Fname = Folder & "\ngcpos.txt"

        Dim Num As Integer
        Dim Des As String
        Dim RAStr As String
        Dim DecStr As String
        Dim RARad As Double
        Dim DecRad As Double
        Dim Count As Integer
        If System.IO.File.Exists(Fname) Then
            Try
                Using FS = New System.IO.StreamReader(Fname)
                    Do Until FS.EndOfStream
                        Dim InStr As String = FS.ReadLine
                        Des = Extract(InStr, 3, 6)
                        If IsNumeric(Des) Then
                            Num = Des
                        Else
                            MsgBox("Error reading number, line = " & Count)
                            Count += 1
                            Continue Do
                        End If
                        RAStr = Extract(InStr, 22, 34)
                        DecStr = Extract(InStr, 36, 48)
                        RARad = Trim(StrToRARad(RAStr))
                        DecRad = Trim(StrToDecRad(DecStr))
                        If RARad <= -1E+10 Then MsgBox("Error Reading RA, Str = " & RAStr & " RARad = " & RARad)
                        If DecRad <= -1E+10 Then MsgBox("Error reading dec, Str = " & DecStr & " DecRad = " & DecRad)
                        ' A number above NumNGC throws at the next line and ends the read through
                        ' the Catch.
                        If Num > CatLib.NumNGC Or Num < 1 Then MsgBox("Error in designation, outside of range, Des = " & Num)
                        NGCCat(Num).RaRad2000 = RARad
                        NGCCat(Num).DecRad2000 = DecRad
                        Count += 1
                    Loop
                End Using
            Catch
                MsgBox("Error reading ngcpos.dat")
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs the readers in a fixed order; ReadNames and ReadOpen sort their own arrays, and the
    ''' remaining readers write disjoint fields, so no reader depends on another's output.
    ''' </summary>
    Public Shared Sub ReadCatalogs()
        If Not IsLoaded Then
            ReadNGCPos()
            ReadICPos()
            ReadNames()
            ReadNGC2000()
            ReadSAO()
            ReadOpen()
            IsLoaded = True
        End If
    End Sub

End Class
