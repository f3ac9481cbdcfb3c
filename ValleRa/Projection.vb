' Converts between screen pixel positions and directions on the unit sphere, using either an
' orthographic disk or a tangent-plane (gnomonic) mapping. A world vector is rotated by Qrot into
' the view frame and then scaled by PixelsPerRadian about Center. Screen-to-world runs the same
' steps in reverse, using the conjugate of Qrot. The J2000 methods swap RA/Dec for Theta = pi/2 -
' Dec and Phi = -RA. SetScreen must supply a nonzero PixelsPerRadian before any screen-to-sphere
' call, since that path divides by it.
Imports ValleRa.MathLib
Imports ValleRa.QLib

Public Class Projection
    Public Center As Vect2
    Public PixelsPerRadian As Double
    Public Qrot As Quaternion
    Public TangentPlane As Boolean

    Public Sub New(Optional ByVal ProjToTangentPlane As Boolean = False)
        TangentPlane = ProjToTangentPlane
        ' A zero angle gives T = 1 and X = Y = Z = 0, so vectors pass through unrotated until
        ' SetProjection is called.
        Qrot = QLib.MakeRotationQuaternion(MathLib.Vect3Make(0, 0, 1), 0.0)
    End Sub

    Public Sub SetScreen(ByVal ScreenCenter As Vect2, ByVal PixPerRad As Double)
        Center = ScreenCenter
        PixelsPerRadian = PixPerRad
    End Sub

    Public Sub SetScreen(ByVal Xcen As Double, ByVal YCen As Double, ByVal PixPerRad As Double)
        Dim V As New Vect2
        V.X = Xcen
        V.Y = YCen
        Center = V
        PixelsPerRadian = PixPerRad
    End Sub

    Public Sub SetProjectionJ2000(ByVal RARad2000 As Double, ByVal DecRad2000 As Double, ByVal Orientation As Double)
        ' Theta is measured down from Dec = +90 degrees, and Phi is RA with its sign flipped;
        ' J2000ToScreen and ScreenToJ2000 use the same pair of formulas.
        Dim Theta As Double = Math.PI / 2 - DecRad2000
        Dim Phi As Double = -RARad2000
        SetProjection(Theta, Phi, Orientation)
    End Sub

    Public Sub SetProjection(ByVal Theta As Double, ByVal Phi As Double, ByVal Orientation As Double)
        Dim Q1 As New Quaternion
        Dim Q2 As New Quaternion
        Dim Q As New Quaternion
        Q1 = QLib.MakeRotationQuaternion(QLib.Make(0, 0, 1), Math.PI - Phi)
        Q2 = QLib.MakeRotationQuaternion(QLib.Make(0, 1, 0), Theta)
        Q = QLib.MakeRotationQuaternion(QLib.Make(0, 0, -1), Orientation - Math.PI / 2)
        ' Multiply(Q2, Q1) followed by Multiply(Q, ...) makes Q1 act first, then Q2, then the
        ' orientation spin Q, because RotateQQ computes Qrot*v*conj(Qrot); reordering the products
        ' gives a different view.
        Qrot = QLib.Multiply(Q2, Q1)
        Qrot = QLib.Multiply(Q, Qrot)
    End Sub

    Public Sub SetProjection(ByVal Q As QLib.Quaternion)
        Qrot = Q
    End Sub

    Public Function GetProjection() As QLib.Quaternion
        GetProjection = Qrot
    End Function

    Public Sub GetJ2000(ByRef RARad2000 As Double, ByRef DecRad2000 As Double)
        ScreenToJ2000(Center, RARad2000, DecRad2000)
    End Sub

    Public Function GetOrientation() As Double
        Dim D0 As Double
        Dim Theta As Double
        Dim Phi As Double
        Dim Valid As Boolean
        Dim ScrOut As Vect2

        ' Steps about 2e-5 radians toward smaller Theta from the sky point under Center, then uses
        ' Atan2 of that step's screen displacement, plus pi/2 and wrapped to -pi..pi, as the
        ' orientation.
        D0 = 0.00001
        Valid = ScreenToThetaPhi(Center, Theta, Phi)
        Theta -= D0
        ScrOut = ThetaPhiToScreen(Theta - D0, Phi, Valid)
        Dim A As Double
        Dim B As Double

        A = ScrOut.X - Center.X
        B = ScrOut.Y - Center.Y
        GetOrientation = Math.Atan2(B, A) + Math.PI / 2
        DeSpinPiToPi(GetOrientation)
    End Function

    Public Function ScreenToSphere(ByVal S As Vect2, ByRef Valid As Double) As Vect3
        Dim V As New Vect3
        V.X = (S.X - Center.X) / PixelsPerRadian
        ' Screen Y grows downward, so it is negated to keep +Y up in the view frame.
        V.Y = -(S.Y - Center.Y) / PixelsPerRadian
        Dim E As Double
        E = V.X ^ 2 + V.Y ^ 2
        If TangentPlane = False Then
            ' Offsets of PixelsPerRadian or more from Center fall off the disk; Valid becomes 0
            ' and the returned vector keeps its default value.
            If E >= 1 Then
                Valid = 0
            Else
                Valid = -1
            End If
            If Valid Then
                V.Z = Math.Sqrt(1 - E)
                MathLib.Normalize(V)
                ScreenToSphere = V
            End If
        Else
            Valid = -1
            ' Z = 1/sqrt(1+E), and scaling X and Y by Z gives a unit vector. For example, a 100 px
            ' offset at 100 pixels per radian gives X = 1 and Z = 0.707, which is 45 degrees from
            ' the center. This branch is valid for every pixel.
            V.Z = Math.Sqrt(1 / (1 + E))
            V.X = V.X * V.Z
            V.Y = V.Y * V.Z
            MathLib.Normalize(V)
            ScreenToSphere = V
        End If
        Return ScreenToSphere
    End Function

    Public Function ScreenToX(ByVal ScreenPos As Vect2, ByRef Valid As Boolean) As Vect3
        ScreenToX = ScreenToSphere(ScreenPos, Valid)
        If Valid Then
            ' The conjugate undoes the rotation only when Qrot has unit length, which
            ' MakeRotationQuaternion always produces.
            ScreenToX = QLib.RotateVQ(ScreenToX, QLib.Conjugate(Qrot))
        End If
        Return ScreenToX
    End Function

    Public Function ThetaPhiToScreen(ByVal Theta As Double, ByVal Phi As Double, ByRef Visible As Boolean) As Vect2
        Dim S As Vect2
        Dim R As Vect3
        R = ACT.ThetaPhiToX(Theta, Phi)
        S = XtoScreen(R, Visible)
        Return S
    End Function

    Public Function J2000ToScreen(ByVal RARad2000 As Double, ByVal DecRad2000 As Double, ByRef Visible As Boolean) As Vect2
        Dim S As Vect2
        Dim Theta As Double = Math.PI / 2 - DecRad2000
        Dim Phi As Double = -RARad2000
        S = ThetaPhiToScreen(Theta, Phi, Visible)
        Return S
    End Function

    Public Function ScreenToJ2000(ByVal ScreenPos As Vect2, ByRef RARad2000 As Double, ByRef DecRad2000 As Double) As Boolean
        Dim Theta As Double
        Dim Phi As Double
        Dim valid As Boolean
        valid = ScreenToThetaPhi(ScreenPos, Theta, Phi)
        ' When the point is off the projection, Theta and Phi stay 0, so the outputs become RA 0
        ' and Dec pi/2; callers must check the return value.
        RARad2000 = -Phi
        DecRad2000 = Math.PI / 2 - Theta
        MathLib.DeSpin0To2Pi(RARad2000)
        Return valid
    End Function

    Public Function ScreenToJ2000(ByVal X As Double, ByVal Y As Double, ByRef RARad2000 As Double, ByRef DecRad2000 As Double) As Boolean
        Dim Theta As Double
        Dim Phi As Double
        Dim V As Vect2
        Dim valid As Boolean
        V.X = X
        V.Y = Y
        valid = ScreenToThetaPhi(V, Theta, Phi)
        RARad2000 = -Phi
        DecRad2000 = Math.PI / 2 - Theta
        MathLib.DeSpin0To2Pi(RARad2000)
        Return valid
    End Function

    Public Function ScreenToThetaPhi(ByVal ScreenPos As Vect2, ByRef Theta As Double, ByRef Phi As Double) As Boolean
        Dim R As Vect3
        R = New Vect3
        Dim out As Boolean
        R = ScreenToX(ScreenPos, out)
        If out Then ACT.XtoThetaPhi(R, 1, Theta, Phi)
        Return out
    End Function

    Public Function SphereToScreen(ByVal V As Vect3) As Vect2
        ' The orthographic branch ignores Z, so the front and back hemispheres land on the same
        ' pixels; XtoScreen's Visible flag tells them apart.
        If TangentPlane = False Then
            SphereToScreen.X = Center.X + V.X * PixelsPerRadian
            SphereToScreen.Y = Center.Y - V.Y * PixelsPerRadian
        Else
            ' Abs(V.Z) mirrors points behind the viewer onto the front, and a Z of exactly 0 is
            ' divided by 1e-20, which pushes the point far off screen instead of failing.
            If V.Z <> 0 Then
                SphereToScreen.X = Center.X + V.X * PixelsPerRadian / Math.Abs(V.Z)
                SphereToScreen.Y = Center.Y - V.Y * PixelsPerRadian / Math.Abs(V.Z)
            Else
                SphereToScreen.X = Center.X + V.X * PixelsPerRadian / 1.0E-20
                SphereToScreen.Y = Center.Y - V.Y * PixelsPerRadian / 1.0E-20
            End If
        End If
        Return SphereToScreen
    End Function

    Public Function XtoScreen(ByVal R As Vect3, ByRef Visible As Boolean) As Vect2
        Dim V As Vect3
        V = New Vect3
        V = QLib.RotateVQ(R, Qrot)
        XtoScreen = SphereToScreen(V)
        ' Only strictly positive Z, facing the viewer, counts as visible.
        If V.Z > 0 Then
            Visible = True
        Else
            Visible = False
        End If
    End Function
End Class
