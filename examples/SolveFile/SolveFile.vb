''' <summary>
''' Plate-solves one FITS file with ValleRa and prints the field centre, scale, rotation and the
''' method that found the match.
''' Usage: SolveFile FILE CATDIR, where CATDIR holds the UC4, UC4Mag14 and Orca folders.
''' </summary>
Module SolveFile

    Function Main(Args() As String) As Integer

        If Args.Length < 2 Then
            Console.WriteLine("Usage: SolveFile FILE CATDIR")
            Return 2
        End If

        ' The library joins its folders with "\"; Mono maps that on full paths only.
        MatchLib.SetCatalogLocation(IO.Path.GetFullPath(Args(1)))

        Dim PL As New MatchLib.PlateListType
        If Not MatchLib.PlateSolveFile(Args(0), PL) Then
            Console.WriteLine("No solution for " & Args(0))
            Return 1
        End If

        ' Xform.Scale is in pixels per radian and Xform.Rotation in degrees.
        Console.WriteLine("Centre:   RA " & StringLib.RARadtoStrHrMinSec(PL.RARadCen, 2, True) &
                          "  Dec " & StringLib.DecRadtoStrDegMinSec(PL.DecRadCen, 1, True))
        Console.WriteLine("Scale:    " & Format(MathLib.ASPerRad / PL.Xform.Scale, "0.000") & " arcsec/pixel")
        Console.WriteLine("Rotation: " & Format(PL.Xform.Rotation, "0.00") & " deg")
        Console.WriteLine("Method:   " & MatchLib.MatchMethod)
        Return 0

    End Function

End Module
