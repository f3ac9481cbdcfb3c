' Shared helpers: a stored password, thin wrappers over System.IO.Path and My.Computer.Info, and a
' comma splitter that reads a text file into a two-dimensional string array supplied by the
' caller.
Imports System.IO.Path

Public Class GenLib

    Public Shared Password As String
    Public Shared IsLinux As Boolean

    Public Shared Sub SetPassword(ByVal S As String)

        Password = S
    End Sub
    Public Shared Function GetExtension(ByVal S As String) As String

        Return System.IO.Path.GetExtension(S)

    End Function
    Public Shared Function GetDirectory(ByVal S As String) As String

        Return System.IO.Path.GetDirectoryName(S)

    End Function
    Public Shared Function GetFileNameNoExtension(ByVal S As String) As String

        Return System.IO.Path.GetFileNameWithoutExtension(S)

    End Function
    Public Shared Function TotalPhysicalMemory() As Long

        Return My.Computer.Info.TotalPhysicalMemory

    End Function
    Public Shared Function AvailablePhysicalMemory() As Long

        Return My.Computer.Info.AvailablePhysicalMemory

    End Function
    Public Shared Function ReadCSV(ByVal FullFileName As String, ByRef StrArray(,) As String,
    ByRef NLines As Integer, ByRef NParms As Integer) As Boolean

        Dim I As Integer
        Dim NumRead As Integer
        Dim LineCount As Integer
        Dim ParmCount As Integer

        NLines = 0
        NParms = 0

        If System.IO.File.Exists(FullFileName) Then

            ' Each line is split on every comma, with no handling of quotes, and its fields go
            ' into its row from column 0. StrArray must already be sized for every line and for
            ' the widest line.
            Using objReader As New System.IO.StreamReader(FullFileName)
            Do While objReader.Peek() <> -1
                Dim TL As String() = Split(objReader.ReadLine(), ",")
                NumRead = TL.Count
                ' NParms ends as the field count of the widest line; shorter lines leave their
                ' later cells untouched.
                ParmCount = Math.Max(ParmCount, NumRead)
                For I = 0 To NumRead - 1
                    StrArray(LineCount, I) = TL(I)
                Next
                LineCount += 1
            Loop
            End Using
            NLines = LineCount
            NParms = ParmCount
            Return True
        Else
            ' A missing file returns False, with both counts left at zero.
            Return False
        End If
    End Function
End Class
