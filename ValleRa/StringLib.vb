''' <summary>
''' Converts between text and numbers for angles, right ascension, times, dates and vectors, and
''' also pads, trims and splits strings and reads delimited files. Every member is Shared and no
''' fields are kept, so calls can come in any order. The parsers StrToDegrees, StrToDecRad and
''' StrToRARad return -1E100 when the text cannot be read, so callers test for that value rather
''' than catching an exception. The degree-minute-second formatters all end in DegToStrDegMinSec.
''' The radian, hour and second variants reach it after scaling their input to degrees or hours with
''' MathLib or plain arithmetic.
''' </summary>
Public Class StringLib

    ''' <summary>
    ''' Returns DefaultVal, unclamped, when IsNumeric rejects S. Otherwise it rounds to NDigits
    ''' decimals with Math.Round's default round-half-to-even rule, then clamps the rounded value
    ''' into MinVal..MaxVal. For example "3.14159" with NDigits 2 gives 3.14, and "500" with MaxVal
    ''' 360 gives 360.
    ''' </summary>
    Public Shared Function StrToDouble(ByVal S As String, ByVal NDigits As Integer, Optional ByVal DefaultVal As Double = 0, Optional ByVal MinVal As Double = -1.0E+100, Optional ByVal MaxVal As Double = +1.0E+100) As Double

        StrToDouble = 0

        If IsNumeric(S) Then
            StrToDouble = Math.Round(CDbl(S), NDigits)
            If StrToDouble > MaxVal Then StrToDouble = MaxVal
            If StrToDouble < MinVal Then StrToDouble = MinVal
        Else
            StrToDouble = DefaultVal
        End If

    End Function

    ''' <summary>
    ''' Builds a 24-hour "hh:mm:ss" string from the hour, minute and second of T, padding each part
    ''' to two digits with StrPadLeftZeros. 7:05:09 becomes "07:05:09", and the date and any
    ''' fraction of a second are dropped.
    ''' </summary>
    Public Shared Function TimeToStr(ByVal T As DateTime) As String

        Dim Str As String

        Str = StrPadLeftZeros(T.Hour.ToString, 2) & ":" & StrPadLeftZeros(T.Minute.ToString, 2) & ":" & StrPadLeftZeros(T.Second.ToString, 2)

        Return Str

    End Function

    ''' <summary>
    ''' Convert a Right Ascension Angle, in radians, into a string "hh:mm"
    ''' </summary>
    ''' <param name="RA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TimeRadtoStr(ByVal RA As Double) As String

        Dim Hours As Integer
        Dim Minutes As Integer
        Dim MinutesStr As String
        Dim HoursStr As String
        Dim DTemp As Double

        ' Radians to hours: 2π radians make 24 hours, so π/2 becomes 6.0 and the result reads
        ' "06:00".
        DTemp = RA * 12.0# / Math.PI

        ' Int takes the whole hours, and the remainder becomes minutes. Minutes are rounded to the
        ' nearest whole minute, with Math.Round's to-even rule at exactly half a minute.
        Hours = Int(DTemp)
        DTemp = 60.0# * (DTemp - Hours)
        Minutes = Math.Round(DTemp)

        ' Rounding can reach 60 minutes: 6.999 h leaves 59.94 minutes, which rounds to 60. That
        ' carries into the hour so the text reads "07:00", and a carry out of hour 23 wraps to 0.
        If Minutes = 60 Then
            Minutes = 0
            Hours += 1
            If Hours = 24 Then
                Hours = 0
            End If
        End If

        ' Str puts a leading space before non-negative numbers, so LTrim removes it before the
        ' two-digit zero padding is checked.
        MinutesStr = LTrim(Str(Minutes))
        If Len(MinutesStr) < 2 Then MinutesStr = "0" + MinutesStr
        HoursStr = LTrim(Str(Hours))
        If Len(HoursStr) < 2 Then HoursStr = "0" + HoursStr

        TimeRadtoStr = HoursStr & ":" & MinutesStr

    End Function

    ''' <summary>
    ''' Prepends "0" until S has Number characters, so "5" with Number 2 gives "05". Strings that
    ''' already have that length or more are returned unchanged, and any text can be padded, not
    ''' only digits.
    ''' </summary>
    Public Shared Function StrPadLeftZeros(ByVal S As String, ByVal Number As Integer) As String

        Dim S2 As String

        S2 = S
        Do While S2.Length < Number
            S2 = "0" & S2
        Loop

        Return S2

    End Function

    ''' <summary>
    ''' Rounds to NDigits decimals and formats with the current culture. Plain ToString drops
    ''' trailing zeros, so 2.5 with NDigits 2 gives "2.5"; AddZeros switches to the fixed-point "F"
    ''' format, which gives "2.50".
    ''' </summary>
    Public Shared Function DoubleToStr(ByVal Val As Double, ByVal NDigits As Integer, Optional ByVal AddZeros As Boolean = False) As String

        Dim NewVal As Double

        NewVal = Math.Round(Val, NDigits)

        DoubleToStr = NewVal.ToString

        If AddZeros Then DoubleToStr = NewVal.ToString("F" & NDigits.ToString)

    End Function

    ''' <summary>
    ''' Picks the unit by size. Degrees are used unless AllowMinutes is set and the value is under
    ''' 2. In that case arcminutes are used, unless AllowSeconds is set and the minute value is also
    ''' under 2, which gives arcseconds. For example 0.5 with minutes allowed gives 30 minutes, and
    ''' 0.01 with both allowed gives 0.6 minutes, then 36 seconds. The degree sign needs AddSymbol,
    ''' but the minute and second marks are always appended.
    ''' </summary>
    Public Shared Function DegToStr(ByVal Val As Double, ByVal NDigits As Integer, Optional ByVal AddSymbol As Boolean = False, Optional ByVal AddZeros As Boolean = False, Optional ByVal AllowMinutes As Boolean = False, Optional ByVal AllowSeconds As Boolean = False) As String

        Dim NewVal As Double
        Dim OutStr As String

        NewVal = Val

        If NewVal >= 2.0# Or Not AllowMinutes Then
            OutStr = DoubleToStr(NewVal, NDigits, AddZeros)
            If AddSymbol Then OutStr += Chr(176)
        Else
            NewVal *= 60.0#
            If NewVal >= 2.0# Or Not AllowSeconds Then
                OutStr = DoubleToStr(NewVal, NDigits, AddZeros) & "'"
            Else
                NewVal *= 60.0#
                OutStr = DoubleToStr(NewVal, NDigits, AddZeros) & """"
            End If
        End If

        DegToStr = OutStr

    End Function

    ''' <summary>
    ''' Splits the absolute value into whole degrees, whole minutes and rounded seconds. Degrees and
    ''' minutes are written as two-digit integers, seconds with a pattern holding NDigits decimal
    ''' places, and a "-" is put back for negative input. NaN and either infinity return their
    ''' names, and values outside -360..360 return an empty string.
    ''' </summary>
    Public Shared Function DegToStrDegMinSec(ByVal Val As Double, Optional ByVal NDigits As Integer = 0, Optional ByVal UseColon As Boolean = False) As String

        Dim DegInt As Integer
        Dim MinInt As Integer
        Dim SecF As Double
        Dim Sign As Integer
        Dim OutStr As String
        Dim NewVal As Double
        Dim FString As String
        Dim I As Double
        Dim Decimals As Double
        Dim SepStr As String

        ' Seconds pattern: two integer digits, a decimal point, then one "0" per decimal place, so
        ' NDigits 1 gives "00.0".
        OutStr = "00."
        For I = 1 To NDigits
            OutStr += "0"
        Next

        '
        ' If the value is not a number, just exit
        '
        If Double.IsNaN(Val) Then
            DegToStrDegMinSec = "NaN"
            Return DegToStrDegMinSec
        End If
        If Double.IsInfinity(Val) Then
            DegToStrDegMinSec = "Infinity"
            Return DegToStrDegMinSec
        End If

        '
        ' Make sure that the angle is within -360 to 360 deg
        '
        DegToStrDegMinSec = ""
        If Val < -360.0# Then Return DegToStrDegMinSec
        If Val > 360.0# Then Return DegToStrDegMinSec

        '
        ' Get the sign (-1 or 1)
        '
        If Val < 0 Then
            Sign = -1
        Else
            Sign = +1
        End If

        ' Working on the absolute value lets Int truncate toward zero for negative angles as well;
        ' the sign returns only on the final text.
        NewVal = Sign * Val

        DegInt = Int(NewVal)
        Decimals = NewVal - DegInt

        NewVal = Decimals * 60.0#
        MinInt = Int(NewVal)
        Decimals = NewVal - MinInt
        ' Seconds are rounded to NDigits places before the carry checks, because that rounding is
        ' what can produce 60.
        SecF = Math.Round(Decimals * 60.0#, NDigits)

        ' Carry example with NDigits 0: 10.99999 gives 10 degrees, then 59.9994 minutes, so 59,
        ' then 59.964 seconds, which rounds to 60. Seconds become 0 and minutes 60, and the next
        ' test turns that into 0 minutes and 11 degrees.
        If SecF = 60.0# Then
            MinInt += 1
            SecF = 0.0#
        End If

        If MinInt = 60 Then
            MinInt = 0
            DegInt += 1
        End If

        SepStr = " "
        If UseColon Then SepStr = ":"

        ' With NDigits 1 and UseColon, -12.5 gives "-12:30:00.0"; without UseColon the fields are
        ' separated by a space.
        DegToStrDegMinSec = DegInt.ToString("D2") & SepStr & MinInt.ToString("D2") & SepStr & Format(SecF, OutStr)

        If Sign < 0 Then
            DegToStrDegMinSec = "-" & DegToStrDegMinSec
        End If

    End Function

    ''' <summary>
    ''' Converts radians to degrees with MathLib.RadToDeg before formatting. The ±360 range check
    ''' and NaN handling therefore apply to the converted value.
    ''' </summary>
    Public Shared Function DecRadtoStrDegMinSec(ByVal DecRad As Double, Optional ByVal NDigits As Integer = 0, Optional ByVal UseColon As Boolean = False) As String

        Dim DecDeg As Double

        DecDeg = MathLib.RadToDeg(DecRad)

        DecRadtoStrDegMinSec = DegToStrDegMinSec(DecDeg, NDigits, UseColon)

    End Function

    ''' <summary>
    ''' Scales radians to hours (π radians is 12 hours) and reuses the degree formatter, so the
    ''' three fields read as hours, minutes and seconds. π/2 gives 6 hours, 0 minutes and 0 seconds.
    ''' </summary>
    Public Shared Function RARadtoStrHrMinSec(ByVal RARad As Double, Optional ByVal NDigits As Integer = 0, Optional ByVal UseColon As Boolean = False) As String

        Dim RAHour As Double

        RAHour = RARad * 12.0# / Math.PI

        RARadtoStrHrMinSec = DegToStrDegMinSec(RAHour, NDigits, UseColon)

    End Function

    ''' <summary>
    ''' Dividing by 3600 gives hours, so 5400 seconds gives 1 hour, 30 minutes and 0 seconds. More
    ''' than 360 hours returns an empty string through the shared range check.
    ''' </summary>
    Public Shared Function SecondsToStrHrMinSec(ByVal Seconds As Double, Optional ByVal NDigits As Integer = 0, Optional ByVal UseColon As Boolean = False) As String

        SecondsToStrHrMinSec = DegToStrDegMinSec(Seconds / 3600.0#, NDigits, UseColon)

    End Function

    ''' <summary>
    ''' Convert a declination string to a declination in radians
    ''' </summary>
    ''' <param name="DecStr">String to convert</param>
    ''' <returns>Declination in radians, or -1E100 if unable to convert</returns>
    ''' <remarks></remarks>
    Public Shared Function StrToDecRad(ByVal DecStr As String) As Double

        Dim Deg As Double

        Deg = StrToDegrees(DecStr)

        ' The -1E100 failure value from StrToDegrees is passed through unconverted, so callers
        ' test for the same value in degrees and in radians.
        If Deg = -1.0E+100 Then
            StrToDecRad = -1.0E+100
        Else
            StrToDecRad = MathLib.DegToRad(Deg)
        End If

    End Function

    ''' <summary>
    ''' Reads up to three fields, degrees, minutes and seconds, and returns signed decimal degrees.
    ''' It returns -1E100 when a field is not numeric or the sign or range rules below fail. Each
    ''' separator is found by trying candidate characters in a fixed order and taking the first one
    ''' present, not the leftmost of all. For "12d 30m 15s" the fields are 12, 30 and 15, giving 12
    ''' + 30/60 + 15/3600 = 12.5041667.
    ''' </summary>
    Public Shared Function StrToDegrees(ByVal DecStr As String) As Double

        Dim S As String
        Dim Degrees As String
        Dim Minutes As String
        Dim Seconds As String
        Dim DDegrees As Double
        Dim DMinutes As Double
        Dim DSeconds As Double
        Dim SignDeg As Integer
        Dim SignMin As Integer
        Dim SignSec As Integer
        Dim I As Integer

        StrToDegrees = -1.0E+100

        S = Trim(DecStr)

        If Len(S) = 0 Then Exit Function

        '
        ' Get the degrees
        '
        I = InStr(S, ":")

        If I = 0 Then I = InStr(S, "d")

        If I = 0 Then I = InStr(S, "D")

        If I = 0 Then I = InStr(S, Chr(176))

        If I = 0 Then I = InStr(S, " ")

        ' A lone value with no separator goes straight through CDbl, skipping the sign and range
        ' checks that split input gets.
        If I = 0 Then
            If Not IsNumeric(S) Then
                StrToDegrees = -1.0E+100
            Else
                StrToDegrees = CDbl(S)
            End If
            Exit Function
        End If

        Degrees = Left(S, I - 1)
        Minutes = ""
        Seconds = ""
        ' The trimmed text after the first separator is split again for minutes and then seconds;
        ' with no further separator, all of it is the minutes field.
        S = Trim(Right(S, Len(S) - I))

        '
        ' Get the minutes
        '
        If Len(S) > 0 Then
            Minutes = S
            I = InStr(S, ":")

            If I = 0 Then I = InStr(S, "m")

            If I = 0 Then I = InStr(S, "M")

            If I = 0 Then I = InStr(S, "'")

            If I = 0 Then I = InStr(S, " ")

            If I > 0 Then
                Minutes = Left(S, I - 1)
                Seconds = Trim(Right(S, Len(S) - I))

                '
                ' Get the seconds
                '
                I = InStr(Seconds, ":")

                If I = 0 Then I = InStr(Seconds, "s")

                If I = 0 Then I = InStr(Seconds, "S")

                If I = 0 Then I = InStr(Seconds, """")

                ' Seconds end at their own marker, and any text after it is ignored.
                If I > 0 Then Seconds = Left(Seconds, I - 1)
            End If
        End If
        SignDeg = +1
        SignMin = +1
        SignSec = +1

        '
        ' Process the degrees portion
        '
        If Left(Degrees, 1) = "-" Then
            SignDeg = -1
            Degrees = Right(Degrees, Len(Degrees) - 1)    ' Remove the minus sign from the string
        End If
        If Not IsNumeric(Degrees) Then
            StrToDegrees = -1.0E+100
            Exit Function
        End If
        DDegrees = CDbl(Degrees)

        If Len(Minutes) > 0 Then
            If Left(Minutes, 1) = "-" Then
                SignMin = -1
                Minutes = Right(Minutes, Len(Minutes) - 1)    ' Remove the minus sign from the string
            End If
            If Not IsNumeric(Minutes) Then
                StrToDegrees = -1.0E+100
                Exit Function
            End If
            DMinutes = CDbl(Minutes)
        End If

        If Len(Seconds) > 0 Then
            If Left(Seconds, 1) = "-" Then
                SignSec = -1
                Seconds = Right(Seconds, Len(Seconds) - 1)    ' Remove the minus sign from the string
            End If
            If Not IsNumeric(Seconds) Then
                StrToDegrees = -1.0E+100
                Exit Function
            End If
            DSeconds = CDbl(Seconds)
        End If
        ' Only one field may carry a minus sign, and it must be the first nonzero one. "-0 30" and
        ' "0 -30" both give -0.5, while "10 -30" and "-10 -30" are rejected.
        If (SignDeg = -1 And SignMin = -1) Or (SignDeg = -1 And SignSec = -1) Or (SignMin = -1 And SignSec = -1) Then
            StrToDegrees = -1.0E+100
            Exit Function
        End If

        If SignMin = -1 And DDegrees <> 0.0# Then
            StrToDegrees = -1.0E+100
            Exit Function
        End If

        If SignSec = -1 And (DDegrees <> 0.0# Or DMinutes <> 0.0#) Then
            StrToDegrees = -1.0E+100
            Exit Function
        End If
        ' Minutes and seconds up to and including 60 are accepted; only larger values fail.
        If DMinutes > 60.0# Or DSeconds > 60.0# Then
            StrToDegrees = -1.0E+100
            Exit Function
        End If
        ' The three signs multiply, and at most one of them can be -1 here, so the whole sum takes
        ' that sign.
        StrToDegrees = SignDeg * SignMin * SignSec * (DDegrees + DMinutes / 60.0# + DSeconds / 3600.0#)

    End Function

    ''' <summary>
    ''' Accepts colon- or space-separated text with three required fields. Hours must be a whole
    ''' number from 0 to 23 and minutes a whole number from 0 to 59. Seconds may be fractional, from
    ''' 0 up to but not including 60. So "12:30" fails for lack of seconds, while "23:59:59.5"
    ''' passes.
    ''' </summary>
    Public Shared Function IsValidTime(ByVal TimeStr As String) As Boolean

        Dim S As String
        Dim Hours As String
        Dim Minutes As String
        Dim Seconds As String
        Dim I As Integer
        Dim DHours As Double
        Dim DMinutes As Double
        Dim DSeconds As Double

        IsValidTime = False

        S = Trim(TimeStr)

        If Len(S) = 0 Then Exit Function

        '
        ' Get the hours
        '
        I = InStr(S, ":")

        If I = 0 Then I = InStr(S, " ")

        If I = 0 Then Exit Function

        Hours = Left(S, I - 1)
        Minutes = ""
        Seconds = ""
        S = Trim(Right(S, Len(S) - I))

        '
        ' Get the minutes
        '
        If Len(S) > 0 Then
            Minutes = S
            I = InStr(S, ":")

            If I = 0 Then I = InStr(S, " ")

            If I > 0 Then
                Minutes = Left(S, I - 1)
                Seconds = Trim(Right(S, Len(S) - I))
                '
                ' Get the seconds
                '
                I = InStr(Seconds, ":")

                ' Text after a further colon in the seconds field is dropped, so "12:30:15:99" is
                ' judged on 15 seconds.
                If I > 0 Then Seconds = Left(Seconds, I - 1)
            End If
        End If

        '
        ' Process the hours portion
        '
        If Not IsNumeric(Hours) Then Exit Function

        DHours = CDbl(Hours)
        ' Comparing Int(x) with x rejects fractional hours such as 12.5.
        If Int(DHours) <> DHours Then Exit Function
        If DHours < 0.0# Then Exit Function
        If DHours > 23 Then Exit Function

        If Len(Minutes) = 0 Then Exit Function
        If Not IsNumeric(Minutes) Then Exit Function
        DMinutes = CDbl(Minutes)

        If Int(DMinutes) <> DMinutes Then Exit Function
        If DMinutes < 0.0# Then Exit Function
        If DMinutes >= 60 Then Exit Function

        If Len(Minutes) = 0 Then Exit Function
        If Not IsNumeric(Minutes) Then Exit Function

        If Len(Seconds) = 0 Then Exit Function
        If Not IsNumeric(Seconds) Then Exit Function
        DSeconds = CDbl(Seconds)
        If DSeconds < 0.0# Then Exit Function
        If DSeconds >= 60.0# Then Exit Function

        IsValidTime = True

    End Function

    ''' <summary>
    ''' Parses hours, minutes and seconds of right ascension and returns π times the decimal hours
    ''' divided by 12, or -1E100 on failure. Hour separators are tried as ':', 'h', 'H', then space.
    ''' Minutes and seconds use the same markers as StrToDegrees, so "6h 0m 0s" gives π/2.
    ''' </summary>
    Public Shared Function StrToRARad(ByVal RAStr As String) As Double

        Dim S As String
        Dim Hours As String
        Dim Minutes As String
        Dim Seconds As String
        Dim DHours As Double
        Dim DMinutes As Double
        Dim DSeconds As Double
        Dim I As Integer

        StrToRARad = -1.0E+100

        S = Trim(RAStr)

        If Len(S) = 0 Then Exit Function

        '
        ' Get the hours
        '
        I = InStr(S, ":")

        If I = 0 Then I = InStr(S, "h")

        If I = 0 Then I = InStr(S, "H")

        If I = 0 Then I = InStr(S, " ")

        If I = 0 Then
            If IsNumeric(S) Then StrToRARad = MathLib.DegToRad(CDbl(S))
            Exit Function
        End If

        Hours = Left(S, I - 1)
        Minutes = ""
        Seconds = ""
        S = Trim(Right(S, Len(S) - I))

        '
        ' Get the minutes
        '
        If Len(S) > 0 Then
            Minutes = S
            I = InStr(S, ":")

            If I = 0 Then I = InStr(S, "m")

            If I = 0 Then I = InStr(S, "M")

            If I = 0 Then I = InStr(S, "'")

            If I = 0 Then I = InStr(S, " ")

            If I > 0 Then
                Minutes = Left(S, I - 1)
                Seconds = Trim(Right(S, Len(S) - I))

                '
                ' Get the seconds
                '
                I = InStr(Seconds, ":")

                If I = 0 Then I = InStr(Seconds, "s")

                If I = 0 Then I = InStr(Seconds, "S")

                If I = 0 Then I = InStr(Seconds, """")

                If I > 0 Then Seconds = Left(Seconds, I - 1)
            End If
        End If

        '
        ' Process the hours portion
        '
        If IsNumeric(Hours) = False Then Exit Function

        DHours = CDbl(Hours)

        ' Minutes and seconds must not be negative, and the check after this block caps them at
        ' 60. The hours field gets no range or sign test.
        If Len(Minutes) > 0 Then
            If Not IsNumeric(Minutes) Then Exit Function
            DMinutes = CDbl(Minutes)
            If DMinutes < 0.0# Then Exit Function
        End If

        If Len(Seconds) > 0 Then
            If Not IsNumeric(Seconds) Then Exit Function
            DSeconds = CDbl(Seconds)
            If DSeconds < 0.0# Then Exit Function
        End If
        If DMinutes > 60.0# Or DSeconds > 60.0# Then Exit Function

        StrToRARad = Math.PI * (DHours + DMinutes / 60.0# + DSeconds / 3600.0#) / 12.0#

    End Function

    ''' <summary>
    ''' DecSign -1 gives a leading "-", and any other value gives "+". Minutes are padded to two
    ''' digits and left out when zero, and degrees are never padded. So (1, 45, 5) gives "+45°05'"
    ''' and (-1, 12, 0) gives "-12°".
    ''' </summary>
    Public Shared Function DecDegMinToStr(ByVal DecSign As Integer, ByVal DecD As Double, ByVal DecM As Double) As String

        Dim DecMStr As String
        Dim DecDStr As String
        Dim Tmp As String

        DecMStr = LTrim(Str(DecM))
        If Len(DecMStr) < 2 Then DecMStr = "0" & DecMStr

        DecDStr = LTrim(Str(DecD))

        If DecM <> 0 Then
            Tmp = DecDStr & Chr(176) & DecMStr & "'"
        Else
            Tmp = DecDStr & Chr(176)
        End If

        If DecSign = -1 Then
            Tmp = "-" & Tmp
        Else
            Tmp = "+" & Tmp
        End If

        DecDegMinToStr = Tmp

    End Function

    ''' <summary>
    ''' Builds compact text with the hour unpadded and minutes and seconds padded to two digits.
    ''' Minutes appear when minutes or seconds are nonzero, and seconds only when they are nonzero.
    ''' So (5, 0, 0) gives "5h", (5, 3, 0) gives "5h03m" and (5, 0, 7) gives "5h00m07s".
    ''' </summary>
    Public Shared Function RADegMinSecToStr(ByVal RAH As Double, ByVal RAM As Double, ByVal RAS As Double) As String

        Dim SecStr As String
        Dim MinStr As String
        Dim Tmp As String

        SecStr = LTrim(Str(RAS))
        If Len(SecStr) < 2 Then SecStr = "0" & SecStr

        MinStr = LTrim(Str(RAM))
        If Len(MinStr) < 2 Then MinStr = "0" & MinStr

        Tmp = LTrim(Str(RAH)) & "h"

        If RAM <> 0 Or RAS <> 0 Then Tmp = Tmp & MinStr & "m"

        If RAS <> 0 Then Tmp = Tmp & SecStr & "s"

        RADegMinSecToStr = Tmp

    End Function

    ''' <summary>
    ''' Shortens S toward MaxLength by repeatedly dropping everything up to the first Delimiter,
    ''' then truncates with "..." if it is still too long; Nothing returns "". For "a/b/c/file" with
    ''' "/" and MaxLength 6, the passes give "b/c/file" and then "c/file", which fits.
    ''' </summary>
    Public Shared Function TrimDelimited(ByVal S As String, ByVal Delimiter As String, ByVal MaxLength As Integer) As String

        Const MaxNumLoops As Integer = 10
        Dim I As Integer = 1
        ' Nothing assigned to an Integer is 0, so the pass count starts at zero.
        Dim Counter As Integer = Nothing

        Dim NewS As String

        If IsNothing(S) Then
            TrimDelimited = ""
            Exit Function
        Else
            NewS = S
        End If

        '
        ' While the string is longer than the specified max length,
        ' continue to chop off the beginning of the string at any 
        ' occurance of the delimiter
        '
        Do While ((NewS.Length > MaxLength) And (I > 0) And (Counter < MaxNumLoops))
            I = InStr(NewS, Delimiter)
            NewS = Right(NewS, NewS.Length - I)
            Counter += 1
        Loop

        ' 
        ' After chopping up the string at the delimiters if the string
        ' is still too long, simply truncate the string to meet the
        ' max length
        '
        If NewS.Length > MaxLength Then
            ' Keeps MaxLength - 3 characters and adds "...", so MaxLength 10 gives 7 + 3 = 10
            ' characters.
            NewS = Left(NewS, Math.Max(0, MaxLength - 3)) + "..."
        End If

        Return NewS

    End Function

    ''' <summary>
    ''' Returns characters from 1-based position P1 through P2 inclusive, with P2 clamped to the
    ''' length of S. Extract("ABCDEFG", 3, 5) keeps "ABCDE", then its rightmost 1 + 5 - 3 = 3
    ''' characters, "CDE". P1 greater than P2 gives an empty string.
    ''' </summary>
    Public Shared Function Extract(ByVal S As String, ByVal P1 As Long, ByVal P2 As Long) As String

        Dim TmpStr As String
        Dim BlockStr As String
        Dim LeftPosition As Integer
        Dim PP2 As Integer

        PP2 = P2
        If PP2 > Len(S) Then PP2 = Len(S)
        BlockStr = Left(S, PP2)

        LeftPosition = 1 + PP2 - P1
        If LeftPosition < 0 Then LeftPosition = 0

        Extract = Microsoft.VisualBasic.Right(BlockStr, LeftPosition)

    End Function

    ''' <summary>
    ''' Parses text shaped like "YYYY-MM-DDThh:mm:ss", optionally wrapped in single quotes, into
    ''' DateTime and returns True. It returns False when a required separator is missing. Date and
    ''' time are split at the first 'T', or at the first space if there is none; inside each half
    ''' the fields split at ':' or '-'. Non-numeric fields stay 0. Hour, minute and second are
    ''' clamped into range, but year, month and day go straight to the DateTime constructor, which
    ''' throws if they do not form a real date.
    ''' </summary>
    Public Shared Function StrToDateTime(ByVal S As String, ByRef DateTime As DateTime) As Boolean

        Dim R As Integer
        Dim DateStr As String
        Dim TimeStr As String
        Dim Year As Integer
        Dim Month As Integer
        Dim Day As Integer
        Dim Hour As Integer
        Dim Min As Integer
        Dim Sec As Integer

        S = Trim(S)

        ' Fewer than ten characters after trimming returns False before any parsing, and
        ' surrounding quotes still count toward that length.
        If Len(S) < 10 Then Return False

        ' Check for any ''s at the beginning of the string
        R = InStr(S, "'")

        If R = 1 Then
            S = Microsoft.VisualBasic.Right(S, Len(S) - 1)
        End If

        ' After the first strip, the last character is removed only when it is the first
        ' apostrophe left, so one trailing quote goes.
        R = InStr(S, "'")

        If R = Len(S) Then
            S = Microsoft.VisualBasic.Left(S, Len(S) - 1)
        End If

        ' Find the seperator
        R = InStr(S, "T")

        If R = 0 Then
            R = InStr(S, " ")
        End If

        If R = 0 Then Return False

        ' Now seperate the year from the rest of the string
        DateStr = Microsoft.VisualBasic.Left(S, R - 1)
        TimeStr = Microsoft.VisualBasic.Right(S, Len(S) - R)

        ' Look for the - within the date string
        R = InStr(DateStr, ":")

        If R = 0 Then
            R = InStr(DateStr, "-")
        End If

        If R = 0 Then Return False

        ' Get the year
        If IsNumeric(Microsoft.VisualBasic.Left(DateStr, R - 1)) Then
            Year = CInt(Microsoft.VisualBasic.Left(DateStr, R - 1))
        End If

        DateStr = Microsoft.VisualBasic.Right(DateStr, Len(DateStr) - R)

        R = InStr(DateStr, ":")

        If R = 0 Then
            R = InStr(DateStr, "-")
        End If

        If R = 0 Then Return False

        If IsNumeric(Microsoft.VisualBasic.Left(DateStr, R - 1)) Then
            Month = CInt(Microsoft.VisualBasic.Left(DateStr, R - 1))
        End If

        If IsNumeric(Microsoft.VisualBasic.Right(DateStr, Len(DateStr) - R)) Then
            Day = CInt(Microsoft.VisualBasic.Right(DateStr, Len(DateStr) - R))
        End If

        R = InStr(TimeStr, ":")

        If R = 0 Then
            R = InStr(TimeStr, "-")
        End If

        If R = 0 Then Return False

        If IsNumeric(Microsoft.VisualBasic.Left(TimeStr, R - 1)) Then
            Hour = CInt(Microsoft.VisualBasic.Left(TimeStr, R - 1))
        End If

        TimeStr = Microsoft.VisualBasic.Right(TimeStr, Len(TimeStr) - R)

        R = InStr(TimeStr, ":")

        If R = 0 Then
            R = InStr(TimeStr, "-")
        End If

        If R = 0 Then Return False

        If IsNumeric(Microsoft.VisualBasic.Left(TimeStr, R - 1)) Then
            Min = CInt(Microsoft.VisualBasic.Left(TimeStr, R - 1))
        End If

        If IsNumeric(Microsoft.VisualBasic.Right(TimeStr, Len(TimeStr) - R)) Then
            ' CInt rounds rather than truncates, so "15.6" seconds becomes 16 before clamping.
            Sec = CInt(Microsoft.VisualBasic.Right(TimeStr, Len(TimeStr) - R))
        End If

        ' Check that Min and Sec are in "bounds"
        If Min < 0 Then Min = 0
        If Min > 59 Then Min = 59

        If Sec < 0 Then Sec = 0
        If Sec > 59 Then Sec = 59

        ' Check the the hour is in "bounds"
        If Hour < 0 Then Hour = 0
        If Hour > 23 Then Hour = 23

        DateTime = New DateTime(Year, Month, Day, Hour, Min, Sec)

        Return True

    End Function

    ' Take a vector storing x/y/z postion and turn into a string 
    Public Shared Function Vect3ToStr(ByVal V As MathLib.Vect3, Optional ByVal Prec As Integer = 4) As String

        ' Each value is rounded to Prec decimal places and joined with commas and no spaces. Prec
        ' 2 turns 2.71828 into 2.72, and trailing zeros are not shown.
        Vect3ToStr = Math.Round(V.X, Prec) & "," & Math.Round(V.Y, Prec) & "," & Math.Round(V.Z, Prec)

    End Function

    ' Add spaces to the end of a string so that it take up certain width.
    Public Shared Function PadStr(ByVal S As String, ByVal Num As Integer) As String

        Dim S2 As String

        S2 = S
        ' Strings already Num characters or longer come back unchanged. Nothing, which Len treats
        ' as length 0, becomes Num spaces.
        Do While Len(S2) < Num
            S2 = S2 & " "
        Loop

        PadStr = S2

    End Function

    ' Add spaces to the beginning of a string so that it takes up certain width.
    Public Shared Function PadFrontStr(ByVal S As String, ByVal Num As Integer) As String

        Dim S2 As String

        ' Strings longer than Num are left as they are; nothing is truncated.
        S2 = S
        Do While Len(S2) < Num
            ' One space is added per pass, so a length of 3 padded to Num 6 gives exactly 6.
            S2 = " " & S2
        Loop

        PadFrontStr = S2

    End Function

    ' Trim a charachter C which occurs at the beginning or end of a string S
    Public Shared Function TrimEnds(ByRef S As String, ByVal C As String) As String

        ' Removes at most one C from each end, so "--5--" with "-" gives "-5-". S itself is only
        ' read and never assigned.
        TrimEnds = S

        If Len(TrimEnds) = 0 Then
            TrimEnds = S
            Exit Function
        Else
            ' If string has C at the start, delete the first character
            If InStr(TrimEnds, C) = 1 Then
                TrimEnds = Microsoft.VisualBasic.Right(TrimEnds, Len(TrimEnds) - 1)
            End If

            ' If end of strings is C, delete the last character
            If Len(TrimEnds) = 0 Then
                TrimEnds = S
                Exit Function
            Else
                If InStrRev(TrimEnds, C) = Len(TrimEnds) Then
                    TrimEnds = Microsoft.VisualBasic.Left(TrimEnds, Len(TrimEnds) - 1)
                End If
            End If
        End If

    End Function

    Public Shared Function IsLetter(ByVal C As String) As Boolean

        ' An empty string returns False; otherwise the result starts True, and each following test
        ' can only clear it.
        IsLetter = False

        If Len(C) = 0 Then Exit Function

        IsLetter = True

        ' Only the code of the first character is checked; codes 65 to 90 and 97 to 122 count as
        ' letters.
        If Asc(C) < 65 Then IsLetter = False

        If Asc(C) > 90 And Asc(C) < 97 Then IsLetter = False

        If Asc(C) > 122 Then IsLetter = False

    End Function

    ''' <summary>
    ''' Splits a name into its leading letters and the rest. The text is upper-cased and stripped of
    ''' spaces, and leading non-letters are dropped. The run of letters becomes Abbreviation and
    ''' everything after it becomes Numeric, which need not be all digits. "m 31" gives "M" and
    ''' "31", "NGC224" gives "NGC" and "224", and text without letters gives two empty strings.
    ''' </summary>
    Public Shared Sub ParseObjectName(ByVal S As String, ByRef Abbreviation As String, ByRef Numeric As String)

        Dim Str As String
        Dim I As Integer
        Dim IsLetterStatus As Boolean

        Str = RemoveWhiteSpace(UCase(S))

        ' See if the string starts with a letter
        Do While Not IsLetter(Microsoft.VisualBasic.Left(Str, 1)) And Len(Str) > 0
            Str = Microsoft.VisualBasic.Right(Str, Len(Str) - 1)
        Loop

        ' Find the abbreviation
        I = 0

        Do
            I = I + 1

            IsLetterStatus = IsLetter(Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(Str, I), 1))

        Loop While IsLetterStatus And I < Len(Str)

        If Not IsLetterStatus Then I = I - 1

        Abbreviation = Microsoft.VisualBasic.Left(Str, I)

        ' Find the number
        If I < Len(Str) Then
            Numeric = Microsoft.VisualBasic.Right(Str, Len(Str) - I)
        Else
            Numeric = ""
        End If

    End Sub

    ''' <summary>
    ''' Drops only the ordinary space character, one character at a time; tabs and other whitespace
    ''' are kept. Nothing, which Len treats as length 0, returns an empty string.
    ''' </summary>
    Public Shared Function RemoveWhiteSpace(ByVal S As String) As String

        Dim Str As String
        Dim A As String

        Str = S
        A = ""
        Do While Len(Str) > 0
            Dim B As String = Microsoft.VisualBasic.Left(Str, 1)
            Str = Microsoft.VisualBasic.Right(Str, Len(Str) - 1)
            If B <> " " Then A = A & B
        Loop

        Return A

    End Function

    ''' <summary>
    ''' Reads in a comma separated file into a 2-dimensional Array of Strings
    ''' </summary>
    ''' <param name="FullFileName">Name of file to read</param>
    ''' <param name="StrArray">2-dimensional Array of Strings to store the values in the file</param>
    ''' <param name="NLines">Output number of lines read from the file</param>
    ''' <param name="NParms">Output number of columns of data (comma separated values) in the file</param>
    ''' <returns>TRUE if successful, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function ReadCSV(ByVal FullFileName As String, ByRef StrArray As String(,), ByRef NLines As Integer, ByRef NParms As Integer) As Boolean

        Dim S As String
        Dim NP As Integer
        Dim ISample As Integer = Nothing
        Dim MaxNP As Integer = Nothing
        Dim I As Integer

        NLines = 0
        NParms = 0

        ' StrArray is written into but never resized. The caller must give it at least as many
        ' rows as the file has lines and as many columns as the widest line has fields, or
        ' indexing fails with an exception. The outputs are reset first, so a missing file returns
        ' False with NLines and NParms at 0.
        If (IO.File.Exists(FullFileName)) Then
            ' The Using block closes the reader even if a read or an array assignment throws.
            Using DataIn As New IO.StreamReader(FullFileName)
            Do While DataIn.Peek() <> -1
                S = DataIn.ReadLine
                ' Every comma splits a field, including commas inside quotes, and quote characters
                ' stay in the values. An empty line gives one empty field, so it still counts as a
                ' row.
                Dim Tokens As String() = Split(S, ",")
                NP = Tokens.Count
                ' NParms ends as the widest row. Cells past a shorter row's last field are not
                ' written and keep whatever the array held before.
                MaxNP = Math.Max(MaxNP, NP)
                For I = 0 To NP - 1
                    StrArray(ISample, I) = Tokens(I)
                Next
                ISample += 1
            Loop
            NLines = ISample
            NParms = MaxNP
            End Using
            ReadCSV = True
        Else
            ReadCSV = False
        End If

    End Function

    ''' <summary>
    ''' Reads in a tab separated file into a 2-dimensional Array of Strings
    ''' </summary>
    ''' <param name="FullFileName">Name of file to read</param>
    ''' <param name="StrArray">2-dimensional Array of Strings to store the values in the file</param>
    ''' <param name="NLines">Output number of lines read from the file</param>
    ''' <param name="NParms">Output number of columns of data (tab separated values) in the file</param>
    ''' <returns>TRUE if successful, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function ReadTabSepValues(ByVal FullFileName As String, ByRef StrArray As String(,), ByRef NLines As Integer, ByRef NParms As Integer) As Boolean

        Dim S As String
        Dim NP As Integer
        Dim ISample As Integer = Nothing
        Dim MaxNP As Integer = Nothing
        Dim I As Integer

        NLines = 0
        NParms = 0

        ' Same procedure as ReadCSV with the tab character as the only separator. The same
        ' array-size requirement and empty-line behaviour apply.
        If (IO.File.Exists(FullFileName)) Then
            Using DataIn As New IO.StreamReader(FullFileName)
            Do While DataIn.Peek() <> -1
                S = DataIn.ReadLine
                Dim Tokens As String() = Split(S, vbTab)
                NP = Tokens.Count
                MaxNP = Math.Max(MaxNP, NP)
                For I = 0 To NP - 1
                    StrArray(ISample, I) = Tokens(I)
                Next
                ISample += 1
            Loop
            NLines = ISample
            NParms = MaxNP
            End Using
            ReadTabSepValues = True
        Else
            ReadTabSepValues = False
        End If

    End Function
    ''' <summary>
    ''' Reads in a pipe separated file into a 2-dimensional Array of Strings
    ''' </summary>
    ''' <param name="FullFileName">Name of file to read</param>
    ''' <param name="StrArray">2-dimensional Array of Strings to store the values in the file</param>
    ''' <param name="NLines">Output number of lines read from the file</param>
    ''' <param name="NParms">Output number of columns of data (pipe separated values) in the file</param>
    ''' <returns>TRUE if successful, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function ReadPipeSepValues(ByVal FullFileName As String, ByRef StrArray As String(,), ByRef NLines As Integer, ByRef NParms As Integer) As Boolean

        Dim S As String
        Dim NP As Integer
        Dim ISample As Integer = Nothing
        Dim MaxNP As Integer = Nothing
        Dim I As Integer

        NLines = 0
        NParms = 0

        ' Same procedure as ReadCSV with '|' as the separator, so a pipe inside a value always
        ' starts a new field.
        If (IO.File.Exists(FullFileName)) Then
            Using DataIn As New IO.StreamReader(FullFileName)
            Do While DataIn.Peek() <> -1
                S = DataIn.ReadLine
                Dim Tokens As String() = Split(S, "|")
                NP = Tokens.Count
                MaxNP = Math.Max(MaxNP, NP)
                For I = 0 To NP - 1
                    StrArray(ISample, I) = Tokens(I)
                Next
                ISample += 1
            Loop
            NLines = ISample
            NParms = MaxNP
            End Using
            ReadPipeSepValues = True
        Else
            ReadPipeSepValues = False
        End If

    End Function

End Class
