' Provides quaternion arithmetic for 3-D rotations, where T is the scalar part and X, Y, Z is the
' vector part. A vector is rotated by embedding it as a pure quaternion (T = 0), sandwiching it as
' q*v*conj(q), and keeping the vector part. Projection builds its view rotation from
' MakeRotationQuaternion and Multiply, and applies it with RotateVQ and Conjugate.
Imports ValleRa.MathLib
Public Class QLib


    Public Structure Quaternion
        Dim T, X, Y, Z As Double
    End Structure

    Public Shared Function Make(ByVal T As Double, ByVal V As Vect3) As Quaternion
        Make.T = T
        Make.X = V.X
        Make.Y = V.Y
        Make.Z = V.Z
    End Function

    Public Shared Function Make(ByVal T As Double, ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Quaternion
        Make.T = T
        Make.X = X
        Make.Y = Y
        Make.Z = Z
    End Function

    ''' <summary>
    ''' This overload returns a Vect3, not a quaternion; SetProjection uses it for rotation axes.
    ''' </summary>
    Public Shared Function Make(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Vect3
        Make.X = X
        Make.Y = Y
        Make.Z = Z
    End Function

    ''' <summary>
    ''' Hamilton product, which is not commutative: rotating by Multiply(A, B) applies B first and
    ''' then A.
    ''' </summary>
    Public Shared Function Multiply(ByVal Q1 As Quaternion, ByVal Q2 As Quaternion) As Quaternion
        Multiply.T = Q1.T * Q2.T - Q1.X * Q2.X - Q1.Y * Q2.Y - Q1.Z * Q2.Z
        Multiply.X = Q1.T * Q2.X + Q1.X * Q2.T + Q1.Y * Q2.Z - Q1.Z * Q2.Y
        Multiply.Y = Q1.T * Q2.Y + Q1.Y * Q2.T + Q1.Z * Q2.X - Q1.X * Q2.Z
        Multiply.Z = Q1.T * Q2.Z + Q1.Z * Q2.T + Q1.X * Q2.Y - Q1.Y * Q2.X
    End Function


    Public Shared Function GetVector(ByVal Q As Quaternion) As Vect3
        GetVector.X = Q.X
        GetVector.Y = Q.Y
        GetVector.Z = Q.Z
    End Function


    Public Shared Function Normalize(ByVal Q As Quaternion) As Quaternion
        Dim D As Double
        D = Math.Sqrt(Q.T * Q.T + Q.X * Q.X + Q.Y * Q.Y + Q.Z * Q.Z)
        ' A zero-length quaternion comes back with all fields at their default of zero.
        If D > 0 Then
            Normalize.T = Q.T / D
            Normalize.X = Q.X / D
            Normalize.Y = Q.Y / D
            Normalize.Z = Q.Z / D
        End If
    End Function

    Public Shared Function Normalize(ByVal V As Vect3) As Vect3
        Dim D As Double
        D = Math.Sqrt(V.X * V.X + V.Y * V.Y + V.Z * V.Z)
        If D > 0 Then
            Normalize.X = V.X / D
            Normalize.Y = V.Y / D
            Normalize.Z = V.Z / D
        Else
            Normalize.X = 1
            Normalize.Y = 0
            Normalize.Z = 0
        End If
    End Function


    Public Shared Function MakeRotationQuaternion(ByVal V As Vect3, ByVal Alfa As Double) As Quaternion
        Dim V1 As Vect3
        Dim Mul As Double
        V1 = Normalize(V)
        ' Half angles are used. For example, Alfa = pi/2 about Z gives T = cos(pi/4) = 0.707 and Z
        ' = 0.707. The normalized axis keeps the result at unit length.
        Mul = Math.Sin(Alfa / 2)
        If (IsNumeric(Mul) = False) Then Mul = 0
        MakeRotationQuaternion.T = Math.Cos(Alfa / 2)
        MakeRotationQuaternion.X = Mul * V1.X
        MakeRotationQuaternion.Y = Mul * V1.Y
        MakeRotationQuaternion.Z = Mul * V1.Z
    End Function


    Public Shared Function Conjugate(ByVal Q As Quaternion) As Quaternion
        Conjugate.T = Q.T
        Conjugate.X = -Q.X
        Conjugate.Y = -Q.Y
        Conjugate.Z = -Q.Z
    End Function


    Public Shared Function RotateQQ(ByVal Q As Quaternion, ByVal Qrot As Quaternion) As Quaternion
        Dim Qr As Quaternion
        ' The conjugate serves as the inverse only for unit quaternions; otherwise the result is
        ' also scaled by the squared length.
        Qr = Conjugate(Qrot)
        RotateQQ = Multiply(Qrot, Multiply(Q, Qr))
    End Function


    Public Shared Function RotateVV(ByVal V As Vect3, ByVal Vrot As Vect3, ByVal Alfa As Double) As Vect3
        Dim Q As Quaternion
        Dim Qrot As Quaternion
        Q = QLib.Make(0, V)
        Qrot = QLib.MakeRotationQuaternion(Vrot, Alfa)
        ' For example, rotating (1,0,0) about (0,0,1) by pi/2 gives (0,1,0), following the
        ' right-hand rule.
        RotateVV = QLib.GetVector(QLib.RotateQQ(Q, Qrot))
    End Function

    Public Shared Function RotateVQ(ByVal V As Vect3, ByVal Qrot As Quaternion) As Vect3
        Dim V1 As Vect3
        V1 = QLib.GetVector(QLib.RotateQQ(QLib.Make(0, V), Qrot))
        Return V1
    End Function

    Public Shared Function QtoStr(ByVal Q As Quaternion) As String
        Dim S As String
        ' Fields appear in T, X, Y, Z order, separated by two spaces.
        S = StringLib.DoubleToStr(Q.T, 5, False) & "  " & StringLib.DoubleToStr(Q.X, 5, False) & "  " & StringLib.DoubleToStr(Q.Y, 5, False) & "  " & StringLib.DoubleToStr(Q.Z, 5, False)
        Return S
    End Function

End Class
