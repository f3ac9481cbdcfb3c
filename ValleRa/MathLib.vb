Option Strict Off
Option Explicit On
Imports System.Math
Imports ValleRa.FileUtilsX
Imports ValleRa.CommonDeclarationsX
Imports ValleRa.ImageLib
Imports System.Drawing

Public Class MathLib
	Public Structure Vect2
		Dim X As Double
		Dim Y As Double
	End Structure
	Public Structure ThetaPhi
		Dim Theta As Double
		Dim Phi As Double
	End Structure
	Public Structure Vect3
		Dim X As Double
		Dim Y As Double
		Dim Z As Double
	End Structure
	Public Structure Vect4
		Dim a As Double
		Dim b As Double
		Dim c As Double
		Dim d As Double
	End Structure
    Public Structure VectXYZT
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim t As Double
    End Structure
    Public Structure AltAz
        Dim Alt As Double
        Dim Az As Double
    End Structure
    Public Structure TrajPointType
        Dim JD As Double
        Dim SEMP As Double
        Dim X As Double
        Dim Y As Double
    End Structure
    ''' <summary>
    ''' Alfa, Beta, Theta and Gamma are derived from A to D by AffToGeo and are not read by the
    ''' transform routines.
    ''' </summary>
    <Serializable()> Public Structure AffineType
        Dim A As Double
        Dim B As Double
        Dim C As Double
        Dim D As Double
        Dim U0 As Double
        Dim V0 As Double
        Dim Alfa As Double
        Dim Beta As Double
        Dim Theta As Double
        Dim Gamma As Double
    End Structure
    ''' <summary>
    ''' Xr and Yr are semi-axes, and Radius is their mean. Valid is False when too few points were
    ''' given.
    ''' </summary>
    Public Structure EllipseType
        Dim Xc As Double
        Dim Yc As Double
        Dim Xr As Double
        Dim Yr As Double
        Dim Radius As Double
        Dim Valid As Boolean
    End Structure
    ''' <summary>
    ''' Every random helper draws from this one shared generator. System.Random instances are not
    ''' meant for concurrent use.
    ''' </summary>
    Public Shared RanClass As New Random()
	Public Const TwoPI As Double = 2.0# * PI
	Public Const PiOverTwo As Double = PI / 2.0#
	''' <summary>
	''' Arcseconds per radian, about 206264.8.
	''' </summary>
	Public Const ASPerRad As Double = 180.0# * 3600.0# / PI
	Public Shared Function RandomNumber() As Double
		RandomNumber = RanClass.NextDouble()
	End Function
	Public Shared Function RadToDeg(ByVal Rad As Double) As Double
		RadToDeg = Rad * 180 / PI
	End Function
	''' <summary>
	''' π radians is 12 hours.
	''' </summary>
	Public Shared Function RadToHr(ByVal Rad As Double) As Double
		RadToHr = Rad * 12 / PI
	End Function
	Public Shared Function DegToRad(ByVal Deg As Double) As Double
		DegToRad = Deg * PI / 180.0#
	End Function
	Public Shared Function HrToRad(ByVal Hr As Double) As Double
		HrToRad = Hr * PI / 12.0#
	End Function
	''' <summary>
	''' The result lies in (-π, π]: -π maps to +π, and +π is kept.
	''' </summary>
	Public Shared Sub DeSpinPiToPi(ByRef Val As Double)
		Do While Val <= -PI
			Val = Val + TwoPI
		Loop
		Do While Val > PI
			Val = Val - TwoPI
		Loop
	End Sub
	''' <summary>
	''' Both ends are kept: 2π stays 2π, and only values above it wrap.
	''' </summary>
	Public Shared Sub DeSpin0To2Pi(ByRef Val As Double)
		Do While Val < 0.0#
			Val = Val + TwoPI
		Loop
		Do While Val > TwoPI
			Val = Val - TwoPI
		Loop
	End Sub
	''' <summary>
	''' As with radians, 360 stays 360 and only values above it wrap.
	''' </summary>
	Public Shared Sub DeSpin0To360(ByRef Val As Double)
		Do While Val < 0.0#
			Val = Val + 360.0#
		Loop
		Do While Val > 360.0#
			Val = Val - 360.0#
		Loop
	End Sub
	Public Shared Sub Normalize(ByRef P As Vect3)
		Dim D As Double
		D = Sqrt(P.X ^ 2 + P.Y ^ 2 + P.Z ^ 2)
        ' A zero-length vector is returned unchanged rather than divided by zero.
        If D > 0.0# Then
            P.X = P.X / D
            P.Y = P.Y / D
            P.Z = P.Z / D
        End If
	End Sub
	''' <summary>
	''' Red occupies the low byte: (3,2,1) packs to 3 + 2·256 + 1·65536 = 66051. Components must be
	''' 0 to 255.
	''' </summary>
	Public Shared Function MakeColorFromRGB(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As Integer
		MakeColorFromRGB = R + G * 256 + B * 256 * 256
	End Function
	Public Shared Sub GetColor(ByVal Val As Integer, ByRef R As Byte, ByRef G As Byte, ByRef B As Byte)
		' This is the inverse of MakeColorFromRGB: 66051 unpacks to R = 3, G = 2, B = 1. CByte
		' throws outside 0 to 255, so Val must be a packed value from 0 to &HFFFFFF.
		R = CByte(Val Mod 256)
		G = CByte((Val - R) / 256.0# Mod 256)
		B = CByte(Int(Val / 65536.0#))
	End Sub
	Public Shared Function MakeColor(ByVal Col As Integer) As System.Drawing.Color
		Dim R, G, B As Byte
		GetColor(Col, R, G, B)
		MakeColor = System.Drawing.Color.FromArgb(R, G, B)
	End Function
	Public Shared Function Vect3Dist(ByVal V1 As Vect3, ByVal V2 As Vect3) As Double
		Vect3Dist = System.Math.Sqrt((V1.X - V2.X) ^ 2 + (V1.Y - V2.Y) ^ 2 + (V1.Z - V2.Z) ^ 2)
	End Function
	''' <summary>
	''' V1 is scaled so that it lies on the plane n·x = 1. For n = (0,0,1), V1 = (1,2,4) becomes
	''' (0.25, 0.5, 1). A vector with n·V1 ≤ 0 gives the zero vector. Normalizing acts on the ByVal
	''' copy, not on the caller's vector.
	''' </summary>
	Public Shared Function ProjectToTangentPlane(ByVal TangentPlaneNorm As Vect3, ByVal V1 As Vect3) As Vect3
		Dim D As Double
		Dim V4 As Vect3
		V4 = New Vect3
		Normalize(TangentPlaneNorm)
		D = TangentPlaneNorm.X * V1.X + TangentPlaneNorm.Y * V1.Y + TangentPlaneNorm.Z * V1.Z
        If D > 0.0# Then
            V4.X = V1.X / D
            V4.Y = V1.Y / D
            V4.Z = V1.Z / D
        End If
        ProjectToTangentPlane = V4
	End Function
	''' <summary>
	''' T1 is built by dividing by the first component of P whose magnitude exceeds 0.2. A unit P
	''' always has one above 0.57. If P has none, T1 keeps the values it came in with.
	''' </summary>
	Public Shared Sub TangentPlane(ByVal P As Vect3, ByRef T1 As Vect3, ByRef T2 As Vect3)
		' Find two vectors lying in the plane, normal to N
		If System.Math.Abs(P.X) > 0.2 Then
			T1.Y = 1.0#
			T1.Z = 1.0#
			T1.X = -(P.Y + P.Z) / P.X
		ElseIf System.Math.Abs(P.Y) > 0.2 Then
			T1.Z = 1.0#
			T1.X = 1.0#
			T1.Y = -(P.Z + P.X) / P.Y
		ElseIf System.Math.Abs(P.Z) > 0.2 Then
			T1.X = 1.0#
			T1.Y = 1.0#
			T1.Z = -(P.X + P.Y) / P.Z
		End If
		' T1·P is zero by construction, and T2 = T1 × P is perpendicular to both. T1 and T2
		' therefore span the plane normal to P.
		Normalize(T1)
		T2 = Vect3Cross(T1, P)
		Normalize(T2)
	End Sub
	''' <summary>
	''' T keeps the old X, which is overwritten before Z is computed. A positive Alfa turns +X
	''' toward -Z.
	''' </summary>
	Public Shared Sub RotAboutY(ByRef P As Vect3, ByVal Alfa As Double)
		Dim T As Double
		T = P.X
		P.X = T * System.Math.Cos(Alfa) + P.Z * System.Math.Sin(Alfa)
		P.Z = -T * System.Math.Sin(Alfa) + P.Z * System.Math.Cos(Alfa)
	End Sub
	''' <summary>
	''' A positive Alfa turns +Y toward -Z.
	''' </summary>
	Public Shared Sub RotAboutX(ByRef P As Vect3, ByVal Alfa As Double)
		Dim T As Double
		T = P.Y
		P.Y = T * System.Math.Cos(Alfa) + P.Z * System.Math.Sin(Alfa)
		P.Z = -T * System.Math.Sin(Alfa) + P.Z * System.Math.Cos(Alfa)
	End Sub
	''' <summary>
	''' A positive Alfa turns +X toward +Y.
	''' </summary>
	Public Shared Sub RotAboutZ(ByRef P As Vect3, ByVal Alfa As Double)
		Dim T As Double
		T = P.X
		P.X = T * System.Math.Cos(Alfa) - P.Y * System.Math.Sin(Alfa)
		P.Y = T * System.Math.Sin(Alfa) + P.Y * System.Math.Cos(Alfa)
	End Sub
	''' <summary>
	''' Gauss-Jordan elimination with full pivoting on 1-based arrays. On return Am holds the
	''' inverse and Bm holds the solution of Am·x = Bm, so callers that need the matrix again must
	''' copy it first. Returns False if any pivot was exactly zero.
	''' </summary>
	Public Shared Function MatrixInversion(ByRef Am(,) As Double, ByRef Bm() As Double, ByVal N As Integer) As Boolean
		Dim I, J, K, L As Integer
		Dim M, T As Double
		' The pivot bookkeeping arrays fix the largest supported size at N = 500.
		Dim NICK(500), NJCK(500), NK(500) As Integer
		Dim NI, NJ As Integer
		Dim PIV, PPP As Double
		Dim fSingular As Boolean
		fSingular = False
		For K = 1 To N
			NK(K) = 0
		Next
		For I = 1 To N
			M = 0.0#
			For K = 1 To N
				If NK(K) <> 1 Then
					For J = 1 To N
						If NK(J) <> 0 Then GoTo Label10
						' Ties go to the later element because the test is strict. Only rows and
						' columns not yet used as pivots are searched.
						If M > System.Math.Abs(Am(K, J)) Then GoTo Label10
						M = System.Math.Abs(Am(K, J))
						NI = K
						NJ = J
Label10:
					Next J
				End If
			Next K
			' The pivot row is swapped onto the diagonal so that column NJ is eliminated from row
			' NJ. The swap is recorded in NICK/NJCK so it can be undone on the columns at the end.
			NK(NJ) = NK(NJ) + 1
			If NI = NJ Then GoTo Label7
			For K = 1 To N
				PPP = Am(NI, K)
				Am(NI, K) = Am(NJ, K)
				Am(NJ, K) = PPP
			Next K
			PPP = Bm(NI)
			Bm(NI) = Bm(NJ)
			Bm(NJ) = PPP
Label7:
			NICK(I) = NI
			NJCK(I) = NJ
			If Am(NJ, NJ) = 0.0# Then GoTo Label2
			PIV = 1.0# / Am(NJ, NJ)
			GoTo Label1
' A zero pivot marks the result singular. Elimination still continues with a large finite scale,
' so Am and Bm are filled but not meaningful.
Label2:     fSingular = True
			PIV = 1.0E+12
Label1:
			Am(NJ, NJ) = 1.0#
			For K = 1 To N
				Am(NJ, K) = Am(NJ, K) * PIV
			Next K
			Bm(NJ) = Bm(NJ) * PIV
			For L = 1 To N
				If L <> NJ Then
					T = Am(L, NJ)
					Am(L, NJ) = 0.0#
					For K = 1 To N
						Am(L, K) = Am(L, K) - Am(NJ, K) * T
					Next K
					Bm(L) = Bm(L) - Bm(NJ) * T
				End If
			Next L
		Next I

		' Interchange columns
		For K = N To 1 Step -1
			' The column swaps are undone in reverse order of the row swaps, which turns the
			' permuted inverse back into the inverse of the original matrix.
			If NICK(K) = NJCK(K) Then GoTo Label6
			For J = 1 To N
				PIV = Am(J, NICK(K))
				Am(J, NICK(K)) = Am(J, NJCK(K))
				Am(J, NJCK(K)) = PIV
			Next J
Label6:
		Next K
		MatrixInversion = (fSingular = False)
	End Function
	Public Shared Function Vect3Cross(ByVal A As Vect3, ByVal B As Vect3) As Vect3
		Vect3Cross.Z = A.X * B.Y - A.Y * B.X
		Vect3Cross.X = A.Y * B.Z - A.Z * B.Y
		Vect3Cross.Y = A.Z * B.X - A.X * B.Z
	End Function
	Public Shared Function Vect3Make(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Vect3
		Vect3Make.X = X
		Vect3Make.Y = Y
		Vect3Make.Z = Z
	End Function
	''' <summary>
	''' Arrays are 1-based and N x N. ByVal still writes into the caller's C, because the array
	''' reference is shared. C must not be the same array as A or B, since it is zeroed while being
	''' read.
	''' </summary>
	Public Shared Sub MatrixMult(ByVal A(,) As Double, ByVal B(,) As Double, ByVal C(,) As Double, ByVal N As Integer)
		Dim I, J, K As Integer
		For I = 1 To N
			For J = 1 To N
				C(I, J) = 0
				For K = 1 To N
					C(I, J) = C(I, J) + A(I, K) * B(K, J)
				Next
			Next
		Next
	End Sub
	Public Shared Sub MatrixCopy(ByVal A(,) As Double, ByVal B(,) As Double, ByVal N As Integer)
		Dim I, J As Integer
		For I = 1 To N
			For J = 1 To N
				B(I, J) = A(I, J)
			Next
		Next
	End Sub
	Public Shared Function Dot(ByVal V1 As Vect3, ByVal V2 As Vect3) As Double
		Dot = V1.X * V2.X + V1.Y * V2.Y + V1.Z * V2.Z
	End Function
	Public Shared Function Dot(ByVal V1 As Vect2, ByVal V2 As Vect2) As Double
		Dot = V1.X * V2.X + V1.Y * V2.Y
	End Function
	Public Shared Function Add(ByVal V1 As Vect3, ByVal V2 As Vect3) As Vect3
		Add.X = V1.X + V2.X
		Add.Y = V1.Y + V2.Y
		Add.Z = V1.Z + V2.Z
	End Function
	Public Shared Function Add(ByVal V1 As Vect2, ByVal V2 As Vect2) As Vect2
		Add.X = V1.X + V2.X
		Add.Y = V1.Y + V2.Y
	End Function
	Public Shared Function Subtract(ByVal V1 As Vect3, ByVal V2 As Vect3) As Vect3
		Subtract.X = V1.X - V2.X
		Subtract.Y = V1.Y - V2.Y
		Subtract.Z = V1.Z - V2.Z
	End Function
	Public Shared Function Subtract(ByVal V1 As Vect2, ByVal V2 As Vect2) As Vect2
		Subtract.X = V1.X - V2.X
		Subtract.Y = V1.Y - V2.Y
	End Function
	Public Shared Function Multiply(ByVal V1 As Vect3, ByVal M As Double) As Vect3
		Multiply.X = M * V1.X
		Multiply.Y = M * V1.Y
		Multiply.Z = M * V1.Z
	End Function
	Public Shared Function Multiply(ByVal V1 As Vect2, ByVal M As Double) As Vect2
		Multiply.X = M * V1.X
		Multiply.Y = M * V1.Y
	End Function
	Public Shared Function Length(ByRef V As Vect2) As Double
		Length = System.Math.Sqrt(V.X * V.X + V.Y * V.Y)
	End Function
	Public Shared Function Length(ByRef V As Vect3) As Double
		Length = System.Math.Sqrt(V.X * V.X + V.Y * V.Y + V.Z * V.Z)
	End Function
	Public Shared Function DistancePointToLine(ByVal P1 As Vect2, ByVal P2 As Vect2, ByVal Point As Vect2) As Double
		Dim Dx, Dy, T, Dist As Double
		Dim P0 As Vect2
		Dx = P2.X - P1.X
		Dy = P2.Y - P1.Y
		' The line through P1 and P2 is unbounded, and T is not clamped to the segment. P1 = P2
		' gives 0/0 and a NaN distance.
		T = ((Point.X - P1.X) * Dx + (Point.Y - P1.Y) * Dy) / (Dx ^ 2 + Dy ^ 2)
		P0.X = P1.X + T * Dx
		P0.Y = P1.Y + T * Dy
		Dist = System.Math.Sqrt((Point.X - P0.X) ^ 2 + (Point.Y - P0.Y) ^ 2)
		DistancePointToLine = Dist
	End Function
	Public Shared Function DistancePointToLine(ByVal P1 As Vect2, ByVal P2 As Vect2, ByVal Point As Vect2, ByRef P0 As Vect2) As Double
		Dim Dx, Dy, T, Dist As Double
		Dx = P2.X - P1.X
		Dy = P2.Y - P1.Y
		T = ((Point.X - P1.X) * Dx + (Point.Y - P1.Y) * Dy) / (Dx ^ 2 + Dy ^ 2)
		P0.X = P1.X + T * Dx
		P0.Y = P1.Y + T * Dy
		Dist = System.Math.Sqrt((Point.X - P0.X) ^ 2 + (Point.Y - P0.Y) ^ 2)
		DistancePointToLine = Dist
	End Function

	Public Shared Function Zernike(ByVal I As Integer, ByVal X As Double, ByVal Y As Double) As Double
		Dim RhoSquared As Double
		RhoSquared = X ^ 2 + Y ^ 2
		If I > 48 Then
			Zernike = ZernikeGeneral(I, X, Y)
		Else
			Zernike = 0.0#
			Select Case I
				Case 0
					Zernike = 1.0#
				Case 1
					Zernike = X
				Case 2
					Zernike = Y
				Case 3
					Zernike = -1.0# + 2.0# * RhoSquared
				Case 4
					Zernike = X ^ 2 - Y ^ 2
				Case 5
					Zernike = 2.0# * X * Y
				Case 6
					Zernike = -2.0# * X + 3.0# * X * RhoSquared
				Case 7
					Zernike = -2.0# * Y + 3.0# * Y * RhoSquared
				Case 8
					Zernike = 1.0# - 6.0# * RhoSquared + 6.0# * RhoSquared ^ 2
				Case 9
					Zernike = X ^ 3 - 3.0# * X * Y ^ 2
				Case 10
					Zernike = 3.0# * X ^ 2 * Y - Y ^ 3
				Case 11
					Zernike = -3.0# * X ^ 2 + 3.0# * Y ^ 2 + (4.0# * X ^ 2 - 4.0# * Y ^ 2) * RhoSquared
				Case 12
					Zernike = -6.0# * X * Y + 8.0# * X * Y * RhoSquared
				Case 13
					Zernike = 3.0# * X - 12.0# * X * RhoSquared + 10.0# * X * RhoSquared ^ 2
				Case 14
					Zernike = 3.0# * Y - 12.0# * Y * RhoSquared + 10.0# * Y * RhoSquared ^ 2
				Case 15
					Zernike = -1.0# + 12.0# * RhoSquared - 30.0# * RhoSquared ^ 2 + 20.0# * RhoSquared ^ 3
				Case 16
					Zernike = X ^ 4 - 6.0# * X ^ 2 * Y ^ 2 + Y ^ 4
				Case 17
					Zernike = 4.0# * X ^ 3 * Y - 4.0# * X * Y ^ 3
				Case 18
					Zernike = -4.0# * X ^ 3 + 12.0# * X * Y ^ 2 + 5.0# * X ^ 3 * RhoSquared - 15.0# * X * Y ^ 2 * RhoSquared
				Case 19
					Zernike = -12.0# * X ^ 2 * Y + 4.0# * Y ^ 3 + 15.0# * X ^ 2 * Y * RhoSquared - 5.0# * Y ^ 3 * RhoSquared
				Case 20
					Zernike = 6.0# * (X ^ 2 - Y ^ 2) + 20.0# * (Y ^ 2 - X ^ 2) * RhoSquared + 15.0# * (X ^ 2 - Y ^ 2) * RhoSquared ^ 2
				Case 21
					Zernike = 12.0# * X * Y - 40.0# * X * Y * RhoSquared + 30.0# * X * Y * RhoSquared ^ 2
				Case 22
					Zernike = -4.0# * X + 30.0# * X * RhoSquared - 60.0# * X * RhoSquared ^ 2 + 35.0# * X * RhoSquared ^ 3
				Case 23
					Zernike = -4.0# * Y + 30.0# * Y * RhoSquared - 60.0# * Y * RhoSquared ^ 2 + 35.0# * Y * RhoSquared ^ 3
				Case 24
					Zernike = 1.0# - 20.0# * RhoSquared + 90.0# * RhoSquared ^ 2 - 140.0# * RhoSquared ^ 3 + 70.0# * RhoSquared ^ 4
				Case 25
					Zernike = X ^ 5 - 10.0# * X ^ 3 * Y ^ 2 + 5.0# * X * Y ^ 4
				Case 26
					Zernike = 5.0# * X ^ 4 * Y - 10.0# * X ^ 2 * Y ^ 3 + Y ^ 5
				Case 27
					Zernike = -5.0# * X ^ 4 + 30.0# * X ^ 2 * Y ^ 2 - 5.0# * Y ^ 4 + 6.0# * X ^ 4 * RhoSquared - 36.0# * X ^ 2 * Y ^ 2 * RhoSquared + 6.0# * Y ^ 4 * RhoSquared
				Case 28
					Zernike = -20.0# * X ^ 3 * Y + 20.0# * X * Y ^ 3 + 24.0# * X ^ 3 * Y * RhoSquared - 24.0# * X * Y ^ 3 * RhoSquared
				Case 29
					Zernike = 10.0# * X ^ 3 - 30.0# * X * Y ^ 2 - 30.0# * X ^ 3 * RhoSquared + 90.0# * X * Y ^ 2 * RhoSquared + 21.0# * X ^ 3 * RhoSquared ^ 2 - 63.0# * X * Y ^ 2 * RhoSquared ^ 2
				Case 30
					Zernike = -10.0# * Y ^ 3 + 30.0# * Y * X ^ 2 + 30.0# * Y ^ 3 * RhoSquared - 90.0# * Y * X ^ 2 * RhoSquared - 21.0# * Y ^ 3 * RhoSquared ^ 2 + 63.0# * Y * X ^ 2 * RhoSquared ^ 2
				Case 31
					Zernike = -10.0# * X ^ 2 + 10.0# * Y ^ 2 + RhoSquared * (60.0# * X ^ 2 - 60.0# * Y ^ 2) + RhoSquared ^ 2 * (-105.0# * X ^ 2 + 105.0# * Y ^ 2) + RhoSquared ^ 3 * (56.0# * X ^ 2 - 56.0# * Y ^ 2)
				Case 32
					Zernike = -20.0# * X * Y + 120.0# * X * Y * RhoSquared - 210.0# * X * Y * RhoSquared ^ 2 + 112.0# * X * Y * RhoSquared ^ 3
				Case 33
					Zernike = 5.0# * X - 60.0# * X * RhoSquared + 210.0# * X * RhoSquared ^ 2 - 280.0# * X * RhoSquared ^ 3 + 126.0# * X * RhoSquared ^ 4
				Case 34
					Zernike = 5.0# * Y - 60.0# * Y * RhoSquared + 210.0# * Y * RhoSquared ^ 2 - 280.0# * Y * RhoSquared ^ 3 + 126.0# * Y * RhoSquared ^ 4
				Case 35
					Zernike = -1.0# + 30.0# * RhoSquared - 210.0# * RhoSquared ^ 2 + 560.0# * RhoSquared ^ 3 - 630.0# * RhoSquared ^ 4 + 252.0# * RhoSquared ^ 5
				Case 36
					Zernike = X ^ 6 - 15.0# * X ^ 4 * Y ^ 2 + 15.0# * X ^ 2 * Y ^ 4 - Y ^ 6
				Case 37
					Zernike = 6.0# * X ^ 5 * Y - 20.0# * X ^ 3 * Y ^ 3 + 6.0# * X * Y ^ 5
				Case 38
					Zernike = -6.0# * X ^ 5 + 60.0# * X ^ 3 * Y ^ 2 - 30.0# * X * Y ^ 4 + 7.0# * X ^ 5 * RhoSquared - 70.0# * X ^ 3 * Y ^ 2 * RhoSquared + 35.0# * X * Y ^ 4 * RhoSquared
				Case 39
					Zernike = -6.0# * Y ^ 5 + 60.0# * Y ^ 3 * X ^ 2 - 30.0# * Y * X ^ 4 + 7.0# * Y ^ 5 * RhoSquared - 70.0# * Y ^ 3 * X ^ 2 * RhoSquared + 35.0# * Y * X ^ 4 * RhoSquared
				Case 40
					Zernike = 15.0# * X ^ 4 - 90.0# * X ^ 2 * Y ^ 2 + 15.0# * Y ^ 4 + RhoSquared * (-42.0# * X ^ 4 + 252.0# * X ^ 2 * Y ^ 2 - 42.0# * Y ^ 4) + RhoSquared ^ 2 * (28.0# * X ^ 4 - 168.0# * X ^ 2 * Y ^ 2 + 28.0# * Y ^ 4)
				Case 41
					Zernike = 60.0# * X ^ 3 * Y - 60.0# * X * Y ^ 3 + RhoSquared * (-168.0# * X ^ 3 * Y + 168.0# * X * Y ^ 3) + RhoSquared ^ 2 * (112.0# * X ^ 3 * Y - 112.0# * X * Y ^ 3)
				Case 42
					Zernike = -20.0# * X ^ 3 + 60.0# * X * Y ^ 2 + RhoSquared * (105.0# * X ^ 3 - 315.0# * X * Y ^ 2) + RhoSquared ^ 2 * (-168.0# * X ^ 3 + 504.0# * X * Y ^ 2) + RhoSquared ^ 3 * (84.0# * X ^ 3 - 252.0# * X * Y ^ 2)
				Case 43
					Zernike = -(-20.0# * Y ^ 3 + 60.0# * Y * X ^ 2 + RhoSquared * (105.0# * Y ^ 3 - 315.0# * Y * X ^ 2) + RhoSquared ^ 2 * (-168.0# * Y ^ 3 + 504.0# * Y * X ^ 2) + RhoSquared ^ 3 * (84.0# * Y ^ 3 - 252.0# * Y * X ^ 2))
				Case 44
					Zernike = 15.0# * (X ^ 2 - Y ^ 2) - 140.0# * RhoSquared * (X ^ 2 - Y ^ 2) + 420.0# * RhoSquared ^ 2 * (X ^ 2 - Y ^ 2) - 504.0# * RhoSquared ^ 3 * (X ^ 2 - Y ^ 2) + 210.0# * RhoSquared ^ 4 * (X ^ 2 - Y ^ 2)
				Case 45
					Zernike = 30.0# * X * Y - 280.0# * X * Y * RhoSquared + 840.0# * X * Y * RhoSquared ^ 2 - 1008.0# * X * Y * RhoSquared ^ 3 + 420.0# * X * Y * RhoSquared ^ 4
				Case 46
					Zernike = -6.0# * X + 105.0# * X * RhoSquared - 560.0# * X * RhoSquared ^ 2 + 1260.0# * X * RhoSquared ^ 3 - 1260.0# * X * RhoSquared ^ 4 + 462.0# * X * RhoSquared ^ 5
				Case 47
					Zernike = -6.0# * Y + 105.0# * Y * RhoSquared - 560.0# * Y * RhoSquared ^ 2 + 1260.0# * Y * RhoSquared ^ 3 - 1260.0# * Y * RhoSquared ^ 4 + 462.0# * Y * RhoSquared ^ 5
				Case 48
					Zernike = 1.0# - 42.0# * RhoSquared + 420.0# * RhoSquared ^ 2 - 1680.0# * RhoSquared ^ 3 + 3150.0# * RhoSquared ^ 4 - 2772.0# * RhoSquared ^ 5 + 924.0# * RhoSquared ^ 6
			End Select
		End If
	End Function
	Private Shared Function ZernikeGeneral(ByVal k As Integer, ByVal X As Double, ByVal Y As Double) As Double
		Dim Rho As Double
		Rho = System.Math.Sqrt(X * X + Y * Y)
		Dim Theta As Double
		Theta = System.Math.Atan2(Y, X)
		Dim n As Integer
		' Index layout: n = floor(sqrt k) and m = ((n+1)^2 - k)\2. For k = 49 this gives n = 7, m
		' = 7, j = 1, so the term is rho^7·cos 7θ. For k = 50 it gives j = 2 and sin 7θ.
		n = CInt(Int(System.Math.Sqrt(k)))
		Dim m As Integer
		m = CInt(((n + 1) ^ 2 - k) \ 2)
		Dim j As Integer
		j = CInt((k - ((n + 1) ^ 2 - 2 * m)))
		' When m is 0 the term is radial only, and neither cos nor sin is applied.
		If m = 0 Then j = 0 Else j = j + 2
		Dim Coef As Double
		Dim RadialTerms, Zk As Double
		Dim p, i As Integer
		RadialTerms = 0.0#
		For p = 0 To n - m
			i = 2 * (n - (m + p))
			' The radial sum uses exponents i + m. With k = 48, n = 6 and m = 0, it reproduces the
			' table's 924·rho^12 ... + 1. The p = 0 coefficient is 12!/(6!·6!) = 924.
			Coef = System.Math.Pow(-1.0#, p) * Factorial(2 * n - (m + p)) / (Factorial(p) * Factorial(n - p) * Factorial(n - (m + p)))
			RadialTerms = RadialTerms + Coef * System.Math.Pow(Rho, i)
		Next
		If m = 0 Then
			Zk = RadialTerms
		Else
			Zk = RadialTerms * System.Math.Pow(Rho, m)
			If j = 1 Then Zk = Zk * System.Math.Cos(m * Theta)
			If j = 2 Then Zk = Zk * System.Math.Sin(m * Theta)
		End If
		ZernikeGeneral = Zk
	End Function
	Public Shared Function Factorial(ByVal N As Object) As Double
		Dim R As Double
		Dim J As Object
		R = 1.0#
		' N below 2 gives 1. 171! exceeds the Double range and becomes Infinity.
		For J = N To 2 Step -1
			R = R * J
		Next J
		Factorial = R
	End Function
	Public Shared Sub ZGrad(ByVal I As Integer, ByVal X As Double, ByVal Y As Double, ByRef dZdX As Double, ByRef dZdY As Double)
		' Calculates the gradient of the Zernike surface
		Dim Z0, ZX, ZY As Double
		Dim A As Double
		' Forward difference with step 1E-4, so the error is of order 1E-4 times the second
		' derivative.
		A = 0.0001
		Z0 = Zernike(I, X, Y)
		ZX = Zernike(I, X + A, Y)
		ZY = Zernike(I, X, Y + A)
		dZdX = (ZX - Z0) / A
		dZdY = (ZY - Z0) / A
	End Sub
	Public Shared Function ZernikeWeight(ByVal N As Integer) As Double
		' This returns to weight of the Zernike, depending on number of nodes on its surface
		' Nodes relate to number of times the Zernike could be +1, while the bottom part is -1
		Dim Sum As Double
		Sum = 1.0#
		' N outside 0 to 48 returns 1.
		Select Case N
			Case 0
				Sum = 1.0#
			Case 1 To 2
				Sum = 4.0#
			Case 3
				Sum = 3.0#
			Case 4 To 5
				Sum = 6.0#
			Case 6 To 7
				Sum = 8.0#
			Case 8
				Sum = 5.0#
			Case 9 To 10
				Sum = 8.0#
			Case 11 To 12
				Sum = 10.0#
			Case 13 To 14
				Sum = 12.0#
			Case 15
				Sum = 7.0#
			Case 16 To 17
				Sum = 10.0#
			Case 18 To 19
				Sum = 12.0#
			Case 20 To 21
				Sum = 14.0#
			Case 22 To 23
				Sum = 16.0#
			Case 24
				Sum = 9.0#
			Case 25 To 26
				Sum = 12.0#
			Case 27 To 28
				Sum = 14.0#
			Case 29 To 30
				Sum = 16.0#
			Case 31 To 32
				Sum = 18.0#
			Case 33 To 34
				Sum = 20.0#
			Case 35
				Sum = 11.0#
			Case 36 To 37
				Sum = 14.0#
			Case 38 To 39
				Sum = 16.0#
			Case 40 To 41
				Sum = 18.0#
			Case 42 To 43
				Sum = 20.0#
			Case 44 To 45
				Sum = 22.0#
			Case 46 To 47
				Sum = 24.0#
			Case 48
				Sum = 13.0#
		End Select
		ZernikeWeight = Sum
	End Function
	Public Shared Function GetMaxZernikeNumber(ByVal ZFitOrder As Integer) As Integer
		' Given the Zernike fitting order, this function returns the highest Zernike number
		Dim Zmax As Integer = 0
		' Order 2k maps to index (k+1)² - 1, so order 8 gives 24. An unlisted order returns 0.
		Select Case ZFitOrder
			Case 12
				Zmax = 48
			Case 10
				Zmax = 35
			Case 8
				Zmax = 24
			Case 6
				Zmax = 15
			Case 4
				Zmax = 8
		End Select
		GetMaxZernikeNumber = Zmax
	End Function
	Public Shared Function ZernikeSurface(ByRef Z() As Double, ByRef Used() As Boolean, ByVal NumZern As Integer, ByVal X As Double, ByVal Y As Double) As Double
		Dim Sum As Double
		Dim I As Integer
		Sum = 0.0#
		' The loop includes NumZern, so Z and Used must hold NumZern + 1 entries.
		For I = 0 To NumZern
			If Used(I) Then Sum = Sum + Z(I) * Zernike(I, X, Y)
		Next
		ZernikeSurface = Sum
	End Function
	Public Shared Function ZernikeSurface(ByRef Z() As Double, ByRef Used() As Boolean, ByVal NumZern As Integer, ByVal X As Double, ByVal Y As Double, ByVal Z8Null As Double) As Double
		Dim Sum As Double
		Dim I As Integer
		Sum = 0.0#
		For I = 0 To NumZern
			If Used(I) Then
				If I = 8 Then
					' Only the spherical coefficient Z(8) is offset by Z8Null.
					Sum = Sum + (Z(I) - Z8Null) * Zernike(I, X, Y)
				Else
					Sum = Sum + Z(I) * Zernike(I, X, Y)
				End If
			End If
		Next
		ZernikeSurface = Sum
	End Function
	Public Shared Function ZernikeSurface(ByRef Z() As Double, ByVal NumZern As Integer, ByVal X As Double, ByVal Y As Double) As Double
		Dim Sum As Double
		Dim I As Integer
		Sum = 0.0#
		For I = 0 To NumZern
			Sum = Sum + Z(I) * Zernike(I, X, Y)
		Next
		ZernikeSurface = Sum
	End Function
	Public Shared Sub RemoveDefocus(ByRef Z(,) As Double, ByVal N As Integer, ByVal InnerRadius As Double, ByRef Z0 As Double, ByRef Z3 As Double, Optional ByVal Remove As Boolean = True)
		' DESCRIPTION:
		' Performs a lease square fit to Piston, Defocus on the given surface.
		' Then removes the Piston, Defocus.
		' This makes the best focused wavefront.

		' VARIABLES:
		' Z():		    The input and output surface
		' N():		    The size of the array
		' InnerRadius:	The maximum radius of the rings circle to be fit
		' Z0:		    Returns the piston fit to the surface
		' Z3:		    Returns the defocus fit to the surface
		' Remove:	    Set to True to remove the best fitting Z03 from the surface
		Dim j, i As Integer
		Dim X, Y, Rho As Double
		Dim SumZ, SumZD, Count, SumD, SumDSq As Double
        ' Grid index 0 maps to -1 and index N maps to +1. For N = 100, index 50 is the center, and
        ' the array must span 0 through N on both axes.
        Dim CenterN As Double = N / 2.0#
		' Normal equations [Count ΣD; ΣD ΣD²][Z0; Z3] = [ΣZ; ΣZD] with D = 2ρ² - 1. Z3 and Z0
		' below are their Cramer solution. No sample in the annulus leaves Count at zero and gives
		' NaN.
		SumZ = 0.0#
		SumZD = 0.0#
		Count = 0.0#
		SumD = 0.0#
		SumDSq = 0.0#
		For i = 0 To N
			X = (i - CenterN) / CenterN
			For j = 0 To N
				Y = (j - CenterN) / CenterN
				Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
				If Rho <= 1.0# And Rho >= InnerRadius Then
					SumZ = SumZ + Z(i, j)
					SumZD = SumZD + Z(i, j) * (2.0# * Rho ^ 2 - 1.0#)
					Count = Count + 1.0#
					SumD = SumD + (2.0# * Rho ^ 2 - 1.0#)
					SumDSq = SumDSq + (2.0# * Rho ^ 2 - 1.0#) ^ 2
				End If
			Next j
		Next i
		' Calculate Best piston and defocus from surface
		Z3 = (SumZ * SumD - SumZD * Count) / (SumD * SumD - SumDSq * Count)
		Z0 = (SumZ - Z3 * SumD) / Count
		If Remove Then
			For i = 0 To N
				X = (i - CenterN) / CenterN
				For j = 0 To N
					Y = (j - CenterN) / CenterN
					Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
					If Rho <= 1.0# And Rho >= InnerRadius Then
						Z(i, j) = Z(i, j) - Z3 * (2.0# * Rho ^ 2 - 1.0#) - Z0
					End If
				Next j
			Next i
		End If
	End Sub
	Public Shared Sub RemoveAstigmatism(ByRef Z(,) As Double, ByVal N As Integer, ByVal InnerRadius As Double, ByRef Z4 As Double, ByRef Z5 As Double, Optional ByVal Remove As Boolean = True)
		' DESCRIPTION:
		' Removes astigmatism from the surface, but optionally does not remove it.

		' VARIABLES:
		' Z():		The input and output surface
		' N():		The size of the array
		' InnerRadius:	The maximum radius of the rings circle to be fit
		' Z4:		Returns the horss astigmatism fit to the surface
		' Z5:		Returns the aligned astigmatism fit to the surface
		' Remove:	Set to True to remove the best fitting Z45 from the surface
		Dim j, i As Integer
		Dim X, Y, Rho, Z4A, Z5A, Z4B, Z5B As Double
		Dim CenterN As Double = N / 2.0#
		' Each coefficient is a one-term projection Σ(Z·f)/Σf², fitted independently of the other
		' term and of piston.
		Z4A = 0.0#
		Z5A = 0.0#
		Z4B = 0.0#
		Z5B = 0.0#
		For i = 0 To N
			X = (i - CenterN) / CenterN
			For j = 0 To N
				Y = (j - CenterN) / CenterN
				Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
				' Values of magnitude 1000 or more are left out of both the fit and the
				' correction, so they pass through unchanged.
				If Rho <= 1.0# And Rho >= InnerRadius And System.Math.Abs(Z(i, j)) < 1000.0# Then
					Z4A = Z4A + (X ^ 2 - Y ^ 2) * Z(i, j)
					Z5A = Z5A + 2.0# * X * Y * Z(i, j)
					Z4B = Z4B + (X ^ 2 - Y ^ 2) ^ 2
					Z5B = Z5B + (2.0# * X * Y) ^ 2
				End If
			Next j
		Next i
		' Calculate astigmatism from surface
		Z4 = Z4A / Z4B
		Z5 = Z5A / Z5B
		If Remove Then
			For i = 0 To N
				X = (i - CenterN) / CenterN
				For j = 0 To N
					Y = (j - CenterN) / CenterN
					Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
					If Rho <= 1.0# And Rho >= InnerRadius And System.Math.Abs(Z(i, j)) < 1000.0# Then
						Z(i, j) = Z(i, j) - Z4 * (X ^ 2 - Y ^ 2) - Z5 * (2.0# * X * Y)
					End If
				Next j
			Next i
		End If
	End Sub
	Public Shared Sub RemoveTiltComa(ByRef Z(,) As Double, ByVal N As Integer, ByVal InnerRadius As Double, ByRef Z1 As Double, ByRef Z2 As Double, ByRef Z6 As Double, ByRef Z7 As Double, Optional ByVal Remove As Boolean = True)
		' DESCRIPTION
		' Performs and LSF on the surface to find best fit
		' Tilt (x,y) and Comat (x,y).  
		' All tails are NOT estimated using the average value for coma across 
		' the surface being zero.  This is not the best representation of coma
		' tilt, but it is unbiased (e.g. the same number of polynomial functions
		' are used across the surface to fit tilt as are used to fit coma).
		' Use the other function to estiamte tilt to better fit the surface.

		' VARIABLES:
		' Z():		    The input and output surface
		' N():		    The size of the array
		' InnerRadius:	The maximum radius of the rings circle to be fit
		' Z1:		    Returns the x tilt fit to the surface
		' Z2:		    Returns the y tilt fit to the surface
		' Z6:		    Returns the aligned comatic fit to the surface
		' Z7:		    Returns the horse comatic fit to the surface
		' Remove:	    Set to True to remove the best fitting Z1267 from the surface
		Dim j, i As Integer
		Dim X, Y, Rho As Double
		Dim SumZX, SumZY, SumTX1, SumTX2, SumDSq1, SumDSq2 As Double
		Dim SumDX1, SumDY1, SumDX2, SumDY2 As Double
        Dim CenterN As Double = N / 2.0#
		' Tilt and coma are solved together as a 2x2 system per axis, X with X(3ρ²-2) and Y with
		' Y(3ρ²-2). No x–y cross terms are used.
		SumZX = 0.0#
		SumZY = 0.0#
		SumDX1 = 0.0#
		SumDY1 = 0.0#
		SumDX2 = 0.0#
		SumDY2 = 0.0#
		SumTX1 = 0.0#
		SumTX2 = 0.0#
		SumDSq1 = 0.0#
		SumDSq2 = 0.0#
		For i = 0 To N
			X = (i - CenterN) / CenterN
			For j = 0 To N
				Y = (j - CenterN) / CenterN
				Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
				If Rho <= 1.0# And Rho >= InnerRadius Then
					SumZX = SumZX + Z(i, j) * X
					SumZY = SumZY + Z(i, j) * Y
					SumDX1 = SumDX1 + X * (3.0# * Rho ^ 2 - 2.0#) * Z(i, j)
					SumDY1 = SumDY1 + Y * (3.0# * Rho ^ 2 - 2.0#) * Z(i, j)
					SumDX2 = SumDX2 + X * X
					SumDY2 = SumDY2 + Y * Y
					SumTX1 = SumTX1 + X * (X * (3.0# * Rho ^ 2 - 2.0#))
					SumTX2 = SumTX2 + Y * (Y * (3.0# * Rho ^ 2 - 2.0#))
					SumDSq1 = SumDSq1 + (X * (3.0# * Rho ^ 2 - 2.0#)) ^ 2
					SumDSq2 = SumDSq2 + (Y * (3.0# * Rho ^ 2 - 2.0#)) ^ 2
				End If
			Next j
		Next i
		' Calculate Best tilt and comas from surface
		Z6 = (SumZX * SumTX1 - SumDX1 * SumDX2) / (SumTX1 * SumTX1 - SumDSq1 * SumDX2)
		Z1 = (SumZX - Z6 * SumTX1) / SumDX2

		Z7 = (SumZY * SumTX2 - SumDY1 * SumDY2) / (SumTX2 * SumTX2 - SumDSq2 * SumDY2)
		Z2 = (SumZY - Z7 * SumTX2) / SumDY2
		If Remove Then
			For i = 0 To N
				X = (i - CenterN) / CenterN
				For j = 0 To N
					Y = (j - CenterN) / CenterN
					Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
					If Rho <= 1.0# And Rho >= InnerRadius Then
						Z(i, j) = Z(i, j) - (Z6 * X * (3.0# * Rho ^ 2 - 2.0#) + Z7 * Y * (3.0# * Rho ^ 2 - 2.0#) + Z1 * X + Z2 * Y)
					End If
				Next j
			Next i
		End If
	End Sub
	Public Shared Sub RemoveTiltEstimateComa(ByRef Z(,) As Double, ByVal N As Integer, ByVal InnerRadius As Double, ByRef Z1 As Double, ByRef Z2 As Double, ByRef Z6 As Double, ByRef Z7 As Double)
		' DESCRIPTION:
		' Finds best tilt (x,y) and comats (aligned and horse) that
		' minimize the RMS to the points on the surface.
		' The smallest rings circle is NOT estimated to be zero, and the
		' tilt is found not using the mean coma to be zero.

		' VARIABLES:
		' Z():		The input and output surface
		' N():		The size of the array
		' InnerRadius:	The maximum radius of the rings circle to be fit
		' Z1:		Returns the x tilt fit to the surface
		' Z2:		Returns the y tilt fit to the surface
		' Z6:		Returns the aligned comatic fit to the surface
		' Z7:		Returns the horse comatic fit to the surface
		Dim j, i As Integer
		Dim X, Y, Rho As Double
		Dim SumZX, SumZY, SumTX1, SumTX2, SumDSq1, SumDSq2 As Double
		Dim SumDX1, SumDY1, SumDX2, SumDY2 As Double
        Dim CenterN As Double = N / 2.0#
		SumZX = 0.0#
		SumZY = 0.0#
		SumDX1 = 0.0#
		SumDY1 = 0.0#
		SumDX2 = 0.0#
		SumDY2 = 0.0#
		SumTX1 = 0.0#
		SumTX2 = 0.0#
		SumDSq1 = 0.0#
		SumDSq2 = 0.0#
        For i = 0 To N
            X = (i - CenterN) / CenterN
            For j = 0 To N
                Y = (j - CenterN) / CenterN
                Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
                If Rho <= 1.0# And Rho >= InnerRadius And System.Math.Abs(Z(i, j)) < 1000.0# Then
                    SumZX = SumZX + Z(i, j) * X
                    SumZY = SumZY + Z(i, j) * Y
                    SumDX1 = SumDX1 + X * (3.0# * Rho ^ 2 - 2.0#) * Z(i, j)
                    SumDY1 = SumDY1 + Y * (3.0# * Rho ^ 2 - 2.0#) * Z(i, j)
                    SumDX2 = SumDX2 + X * X
                    SumDY2 = SumDY2 + Y * Y
                    SumTX1 = SumTX1 + X * (X * (3.0# * Rho ^ 2 - 2.0#))
                    SumTX2 = SumTX2 + Y * (Y * (3.0# * Rho ^ 2 - 2.0#))
                    SumDSq1 = SumDSq1 + (X * (3.0# * Rho ^ 2 - 2.0#)) ^ 2
                    SumDSq2 = SumDSq2 + (Y * (3.0# * Rho ^ 2 - 2.0#)) ^ 2
                End If
            Next j
        Next i
		' Calculate Best tilt and comas from surface
		Z6 = (SumZX * SumTX1 - SumDX1 * SumDX2) / (SumTX1 * SumTX1 - SumDSq1 * SumDX2)
		Z1 = (SumZX - Z6 * SumTX1) / SumDX2

		Z7 = (SumZY * SumTX2 - SumDY1 * SumDY2) / (SumTX2 * SumTX2 - SumDSq2 * SumDY2)
		Z2 = (SumZY - Z7 * SumTX2) / SumDY2
		
        ' Only tilt is subtracted. The coma values Z6 and Z7 are returned but left in the surface.
        For i = 0 To N
            X = (i - CenterN) / CenterN
            For j = 0 To N
                Y = (j - CenterN) / CenterN
                Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
                If Rho <= 1.0# And Rho >= InnerRadius And System.Math.Abs(Z(i, j)) < 1000.0# Then
                    Z(i, j) = Z(i, j) - (Z1 * X + Z2 * Y)
                End If
            Next j
        Next i
	End Sub
	Public Shared Sub RemovePistonDefocusSpherical(ByRef Z(,) As Double, ByVal N As Integer, ByVal InnerRadius As Double, ByRef Z0 As Double, ByRef Z3 As Double, ByRef Z8 As Double, Optional ByVal Remove As Boolean = True)
		' DESCRIPTION:
		' Performs a least square fit to Piston, Defocus, and Spherical on the given surface.
		' Then removes the Piston, Defocus, and Spherical.
		' This makes the best focused wavefront.

		' VARIABLES:
		' Z():		    The input and output surface
		' N():		    The size of the array
		' InnerRadius:	The maximum radius of the rings circle to be fit
		' Z0:		    Returns the piston fit to the surface
		' Z3:		    Returns the defocus fit to the surface
		' Z8:           Returns the spherical fit to the surface
		' Remove:	    Set to True to remove the best fitting Z038 from the surface
		Dim j, i As Integer
		Dim X, Y, Rho As Double
		Dim S1, S2, S3, S4, S5, S6 As Double
		Dim A1, A2, A3, A4 As Double
		Dim Y1, Y2, Y3, DP, DD As Double
		Dim p, d, s As Double
        Dim CenterN As Double = N / 2.0#
		S1 = 0.0#
		S2 = 0.0#
		S3 = 0.0#
		S4 = 0.0#
		S5 = 0.0#
		S6 = 0.0#
		Y1 = 0.0#
		Y2 = 0.0#
		Y3 = 0.0#
		For i = 0 To N
			X = (i - CenterN) / CenterN
			For j = 0 To N
				Y = (j - CenterN) / CenterN
				Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
				If Rho <= 1.0# And Rho >= InnerRadius Then
					p = 1.0#
					d = 2.0# * System.Math.Pow(Rho, 2) - 1.0#
					s = 1.0# - 6.0# * System.Math.Pow(Rho, 2) + 6.0# * Rho ^ 4
					S1 = S1 + p * p
					S2 = S2 + p * d
					S3 = S3 + p * s
					S4 = S4 + d * d
					S5 = S5 + d * s
					S6 = S6 + s * s
					Y1 = Y1 + Z(i, j) * p
					Y2 = Y2 + Z(i, j) * d
					Y3 = Y3 + Z(i, j) * s
				End If
			Next j
		Next i
		' Calculate Best piston, defocus, and spherical from surface
		DP = S2 * Y1 - S1 * Y2
		' 3x3 normal equations for piston, defocus and spherical, with piston eliminated first by
		' cross-multiplying with S1 and S2.
		A1 = S2 * S2 - S1 * S4
		A2 = S3 * S2 - S1 * S5
		DD = S3 * Y1 - S1 * Y3
		A3 = S2 * S3 - S1 * S5
		A4 = S3 * S3 - S1 * S6
		Z8 = (A3 * DP - A1 * DD) / (A2 * A3 - A1 * A4)
		Z3 = (DP - A2 * Z8) / A1
		Z0 = (S2 * Y1 - S2 * S2 * Z3 - S3 * S2 * Z8) / (S1 * S2)
		If Remove Then
			For i = 0 To N
				X = (i - CenterN) / CenterN
				For j = 0 To N
					Y = (j - CenterN) / CenterN
					Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
					If Rho <= 1.0# And Rho >= InnerRadius Then
						p = 1.0#
						d = 2.0# * System.Math.Pow(Rho, 2) - 1.0#
						s = 1.0# - 6.0# * System.Math.Pow(Rho, 2) + 6.0# * Rho ^ 4
						Z(i, j) = Z(i, j) - (Z8 * s + Z3 * d + Z0 * p)
					End If
				Next j
			Next i
		End If
	End Sub
	Public Shared Sub RemovePistionDefocusEstimateSpherical(ByRef Z(,) As Double, ByVal N As Integer, ByVal InnerRadius As Double, ByRef Z0 As Double, ByRef Z3 As Double, ByRef Z8 As Double)
		' DESCRIPTION:
		' Estimates the spherical constant to be zero on the mirror.
		' Then performs a lease square fit to Piston and Defocus on the given surface.
		' Then removes the Piston and Defocus.

		' VARIABLES:
		' Z():		    The input and output surface
		' N():		    The size of the array
		' InnerRadius:	The maximum radius of the rings circle to be fit
		' Z0:		    Returns the piston fit to the surface
		' Z3:		    Returns the defocus fit to the surface
		' Z8:           Returns the spherical fit to the surface
		Dim j, i As Integer
		Dim X, Y, Rho As Double
		Dim S1, S2, S3, S4, S5, S6 As Double
		Dim A1, A2, A3, A4 As Double
		Dim Y1, Y2, Y3, DP, DD As Double
		Dim p, d, s As Double
        Dim CenterN As Double = N / 2.0#
		S1 = 0.0#
		S2 = 0.0#
		S3 = 0.0#
		S4 = 0.0#
		S5 = 0.0#
		S6 = 0.0#
		Y1 = 0.0#
		Y2 = 0.0#
		Y3 = 0.0#
        For i = 0 To N
            X = (i - CenterN) / CenterN
            For j = 0 To N
                Y = (j - CenterN) / CenterN
                Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
                If Rho <= 1.0# And Rho >= InnerRadius And System.Math.Abs(Z(i, j)) < 1000.0# Then
                    p = 1.0#
                    d = 2.0# * System.Math.Pow(Rho, 2) - 1.0#
                    s = 1.0# - 6.0# * System.Math.Pow(Rho, 2) + 6.0# * Rho ^ 4
                    S1 = S1 + p * p
                    S2 = S2 + p * d
                    S3 = S3 + p * s
                    S4 = S4 + d * d
                    S5 = S5 + d * s
                    S6 = S6 + s * s
                    Y1 = Y1 + Z(i, j) * p
                    Y2 = Y2 + Z(i, j) * d
                    Y3 = Y3 + Z(i, j) * s
                End If
            Next j
        Next i
		' Calculate Best piston, defocus, and spherical from surface
		' but just remove the piston and defocus
		DP = S2 * Y1 - S1 * Y2
		A1 = S2 * S2 - S1 * S4
		A2 = S3 * S2 - S1 * S5
		DD = S3 * Y1 - S1 * Y3
		A3 = S2 * S3 - S1 * S5
		A4 = S3 * S3 - S1 * S6
		Z8 = (A3 * DP - A1 * DD) / (A2 * A3 - A1 * A4)
		Z3 = (DP - A2 * Z8) / A1
		Z0 = (S2 * Y1 - S2 * S2 * Z3 - S3 * S2 * Z8) / (S1 * S2)

        For i = 0 To N
            X = (i - CenterN) / CenterN
            For j = 0 To N
                Y = (j - CenterN) / CenterN
                Rho = System.Math.Sqrt(X ^ 2 + Y ^ 2)
                If Rho <= 1.0# And Rho >= InnerRadius And System.Math.Abs(Z(i, j)) < 1000.0# Then
                    p = 1.0#
                    d = 2.0# * System.Math.Pow(Rho, 2) - 1.0#
                    ' Spherical is fitted but deliberately not subtracted. Setting s to 0 removes
                    ' only piston and defocus.
                    s = 0.0#
                    Z(i, j) = Z(i, j) - (Z8 * s + Z3 * d + Z0 * p)
                End If
            Next j
        Next i
	End Sub
	''' <summary>
	''' The value returned is the root of the mean of Z², taken about zero rather than about the
	''' mean. With no sample in the aperture it is NaN, and Zmin/Zmax stay at ±1E99.
	''' </summary>
	Public Shared Function ApertureMinMax(ByRef Z(,) As Double, ByVal N As Integer, ByVal InnerRadius As Double, ByRef Zmin As Double, ByRef Zmax As Double) As Double
		' Returns the smallest and largest values within the specified aperture
		' Also returns the RMS
		Dim Sum As Double
		Dim X, Y, Rho, Count As Double
		Dim CenterN As Double = N / 2.0#
		Dim RadiusSquared As Double
		Dim i, j As Integer
		' The comparison is on squared radius, so the inner limit is squared too. Unlike the
		' removal routines, only indices 0 through N - 1 are visited.
		RadiusSquared = InnerRadius ^ 2
		Zmin = 1.0E+99
		Zmax = -1.0E+99
		For i = 0 To N - 1
			X = (i - CenterN) / CenterN
			For j = 0 To N - 1
				Y = (j - CenterN) / CenterN
				Rho = X * X + Y * Y
				If Rho <= 1.0# And Rho >= RadiusSquared Then
					Zmin = Min(Zmin, Z(i, j))
					Zmax = Max(Zmax, Z(i, j))
					Count += 1
					Sum += Z(i, j) ^ 2
				End If
			Next
		Next
		' Return RMS
		ApertureMinMax = System.Math.Sqrt(Sum / Count)
	End Function
	Public Shared Sub MakeContourColors(ByRef Colors() As ImageLib.RGBType)
		' Returns 300 values of RBG to make contour levels
		Dim J, JJ, L, N As Integer
		Dim C As Double
		ReDim Colors(300)
		For J = 0 To 300
			' The phase covers 300/350 of a cycle, so the first and last colors differ. At J = 0
			' the color is R = 86, G = 56, B = 251. The ranges are R and B 31 to 251 and G 1 to
			' 221, which keeps CByte in range.
			C = TwoPI * J / 350.0#
			N = CInt(141.0# + 110.0# * System.Math.Cos(C))
			L = CInt(111.0# + 110.0# * System.Math.Cos(C + 2.0# / 3.0# * TwoPI))
			JJ = CInt(141.0# + 110.0# * System.Math.Cos(C + 1.0# / 3.0# * TwoPI))
			Colors(J).R = CByte(JJ)
			Colors(J).G = CByte(L)
			Colors(J).B = CByte(N)
		Next
	End Sub
	Public Shared Sub MakeColors800(ByRef Colors() As ImageLib.RGBType)
		' Returns 800 colors to draw surface graphs
		Dim Cramp(20) As Vect3, Iramp(20) As Integer
		Dim N As Integer
		Dim X, Y, Z As Double
		Dim I As Integer
		Dim C As ImageLib.RGBType
		ReDim Colors(800)
		Iramp(0) = 0
		Cramp(0) = Vect3Make(0.0#, 0.0#, 0.1 * 250)
		Iramp(1) = 1 * 50
		Cramp(1) = Vect3Make(0.0#, 0.0#, 0.4 * 250)
		Iramp(2) = 2 * 50
		Cramp(2) = Vect3Make(0.0#, 0.2 * 250, 0.7 * 250)
		Iramp(3) = 3 * 50
		Cramp(3) = Vect3Make(0.0#, 0.4 * 250, 0.9 * 250)
		Iramp(4) = 4 * 50
		Cramp(4) = Vect3Make(0.0#, 0.6 * 250, 1.0# * 250)
		Iramp(5) = 5 * 50
		Cramp(5) = Vect3Make(0.0#, 190.0#, 0.8 * 250)
		Iramp(6) = 6 * 50
		Cramp(6) = Vect3Make(0.0#, 0.8 * 250, 0.44 * 250)
		Iramp(7) = 7 * 50
		Cramp(7) = Vect3Make(0.0#, 220.0#, 0.38 * 250)
		Iramp(8) = 8 * 50
		Cramp(8) = Vect3Make(0.28 * 250, 0.92 * 250, 0.12 * 250)
		Iramp(9) = 9 * 50
		Cramp(9) = Vect3Make(0.6 * 250, 1.0# * 250, 0.0#)
		Iramp(10) = 10 * 50
		Cramp(10) = Vect3Make(0.92 * 250, 0.96 * 250, 0.0#)
		Iramp(11) = 11 * 50
		Cramp(11) = Vect3Make(1.0# * 250, 0.84 * 250, 0.0#)
		Iramp(12) = 12 * 50
		Cramp(12) = Vect3Make(1.0# * 250, 0.6 * 250, 0.0#)
		Iramp(13) = 13 * 50
		Cramp(13) = Vect3Make(255.0#, 0.4 * 250, 0.0#)
		Iramp(14) = 14 * 50
		Cramp(14) = Vect3Make(255.0#, 0.2 * 250, 0.3 * 250)
		Iramp(15) = 15 * 50
		Cramp(15) = Vect3Make(255.0#, 0.4 * 250, 0.6 * 250)
		Iramp(16) = 16 * 50
		Cramp(16) = Vect3Make(255.0#, 1.0# * 250, 1.0# * 250)
		' The 17 anchors sit every 50 indices from 0 to 800, with linear interpolation between
		' them. I = 75 lies midway between anchors 1 and 2 and gives (0, 25, 137) after
		' truncation.
		For I = 0 To 800
			N = 1
			' Iramp must increase. Anchor 16 sits at 800, which stops the search at the last
			' index.
			Do While I > Iramp(N)
				N = N + 1
			Loop
			X = Cramp(N - 1).X + (Cramp(N).X - Cramp(N - 1).X) * (I - Iramp(N - 1)) / (Iramp(N) - Iramp(N - 1))
			Y = Cramp(N - 1).Y + (Cramp(N).Y - Cramp(N - 1).Y) * (I - Iramp(N - 1)) / (Iramp(N) - Iramp(N - 1))
			Z = Cramp(N - 1).Z + (Cramp(N).Z - Cramp(N - 1).Z) * (I - Iramp(N - 1)) / (Iramp(N) - Iramp(N - 1))
			C.R = Int(X)
			C.G = Int(Y)
			C.B = Int(Z)
			Colors(I) = C
		Next
	End Sub
	''' <summary>
	''' U = A·X + B·Y + U0 and V = C·X + D·Y + V0. The inverse routines and AffConcatenate use the
	''' same convention.
	''' </summary>
	Public Shared Sub AffineTransform(ByRef Aff As AffineType, ByVal X As Double, ByVal Y As Double, ByRef U As Double, ByRef V As Double)
		' Aff: is the affine transform information
		' (X,Y): is a point to be transformed to (U,V)
		U = Aff.A * X + Aff.B * Y + Aff.U0
		V = Aff.C * X + Aff.D * Y + Aff.V0
	End Sub
	Public Shared Sub AffineTransform(ByRef Aff As AffineType, ByVal XY As Vect2, ByRef UV As Vect2)
		' Aff: is the affine transform information
		' (XY): is a point to be transformed to (UV)
		UV.X = Aff.A * XY.X + Aff.B * XY.Y + Aff.U0
		UV.Y = Aff.C * XY.X + Aff.D * XY.Y + Aff.V0
	End Sub
	Public Shared Sub AffineTransform(ByRef Aff As AffineType, ByVal XY() As Vect2, ByRef UV() As Vect2, ByVal NumPoints As Integer)
		' Aff: is the affine transform information
		' (X(),Y()): is an array of points to be transformed to (U(),V())
		Dim I As Integer
		' Point arrays here are 1-based. Index 0 is not touched.
		For I = 1 To NumPoints
			UV(I).X = Aff.A * XY(I).X + Aff.B * XY(I).Y + Aff.U0
			UV(I).Y = Aff.C * XY(I).X + Aff.D * XY(I).Y + Aff.V0
		Next
	End Sub
	Public Shared Sub AffineTransformInverse(ByRef Aff As AffineType, ByVal U As Double, ByVal V As Double, ByRef X As Double, ByRef Y As Double)
		' Aff: is the affine transform information
		' (U,V): is a point to be transformed to (X,Y)
		Dim D As Double
		' A zero determinant has no inverse, and (0,0) is returned instead.
		D = Aff.A * Aff.D - Aff.C * Aff.B
		If D <> 0.0# Then
			X = (Aff.D * (U - Aff.U0) - Aff.B * (V - Aff.V0)) / D
			Y = (-Aff.C * (U - Aff.U0) + Aff.A * (V - Aff.V0)) / D
		Else
			X = 0.0#
			Y = 0.0#
		End If
	End Sub
	Public Shared Sub AffineTransformInverse(ByRef Aff As AffineType, ByVal UV As Vect2, ByRef XY As Vect2)
		' Aff: is the affine transform information
		' (UV): is a point to be transformed to (XY)
		Dim D As Double
		D = Aff.A * Aff.D - Aff.C * Aff.B
		If D <> 0.0# Then
			XY.X = (Aff.D * (UV.X - Aff.U0) - Aff.B * (UV.Y - Aff.V0)) / D
			XY.Y = (-Aff.C * (UV.X - Aff.U0) + Aff.A * (UV.Y - Aff.V0)) / D
		Else
			XY.X = 0.0#
			XY.Y = 0.0#
		End If
	End Sub
	Public Shared Sub AffineTransformInverse(ByRef Aff As AffineType, ByVal UV() As Vect2, ByRef XY() As Vect2, ByVal NumPoints As Integer)
		Dim D As Double
		Dim I As Integer
		For I = 1 To NumPoints
			XY(I).X = 0.0#
			XY(I).Y = 0.0#
		Next
		D = Aff.A * Aff.D - Aff.C * Aff.B
		If D <> 0.0# Then
			For I = 1 To NumPoints
				XY(I).X = (Aff.D * (UV(I).X - Aff.U0) - Aff.B * (UV(I).Y - Aff.V0)) / D
				XY(I).Y = (-Aff.C * (UV(I).X - Aff.U0) + Aff.A * (UV(I).Y - Aff.V0)) / D
			Next
		End If
	End Sub
	''' <summary>
	''' The result applies Aff1 first and then Aff2, that is, Aff2(Aff1(p)). Its Alfa, Beta, Theta
	''' and Gamma stay zero until AffToGeo is called.
	''' </summary>
	Public Shared Function AffConcatenate(ByVal Aff2 As AffineType, ByVal Aff1 As AffineType) As AffineType
		' Concatenates the second transform after the first
		Dim Aff As AffineType
		Aff.A = Aff2.A * Aff1.A + Aff2.B * Aff1.C
		Aff.B = Aff2.A * Aff1.B + Aff2.B * Aff1.D
		Aff.C = Aff2.C * Aff1.A + Aff2.D * Aff1.C
		Aff.D = Aff2.C * Aff1.B + Aff2.D * Aff1.D
		Aff.U0 = Aff2.A * Aff1.U0 + Aff2.B * Aff1.V0 + Aff2.U0
		Aff.V0 = Aff2.C * Aff1.U0 + Aff2.D * Aff1.V0 + Aff2.V0
		AffConcatenate = Aff
	End Function
	''' <summary>
	''' A zero determinant returns an all-zero transform. The geometric fields are not filled.
	''' </summary>
	Public Shared Function AffInverse(ByVal Aff As AffineType) As AffineType
		Dim D As Double
		Dim AffInv As AffineType
		D = Aff.A * Aff.D - Aff.B * Aff.C
		If D <> 0.0# Then
			AffInv.A = Aff.D / D
			AffInv.B = -Aff.B / D
			AffInv.C = -Aff.C / D
			AffInv.D = Aff.A / D
			AffInv.U0 = (-Aff.D * Aff.U0 + Aff.B * Aff.V0) / D
			AffInv.V0 = (Aff.C * Aff.U0 - Aff.A * Aff.V0) / D
		End If
		AffInverse = AffInv
	End Function
	''' <summary>
	''' Alfa is the length of the first row, Beta is det/Alfa², and Theta = atan2(-B, A). A pure
	''' rotation A = cos t, B = -sin t, C = sin t, D = cos t gives Alfa = 1, Beta = 1, Theta = t and
	''' Gamma = 0.
	''' </summary>
	Public Shared Sub AffToGeo(ByRef Aff As AffineType)
		Dim AlfaAlfa, BetaBeta, GammaGamma, ThetaTheta As Double
		AlfaAlfa = System.Math.Sqrt(Aff.A ^ 2 + Aff.B ^ 2)
		BetaBeta = (Aff.A * Aff.D - Aff.B * Aff.C) / AlfaAlfa ^ 2
		ThetaTheta = System.Math.Atan2(-Aff.B, Aff.A)
		Dim Sin1, Cos1 As Double
		Sin1 = System.Math.Sin(ThetaTheta)
		Cos1 = System.Math.Cos(ThetaTheta)
		' Gamma is solved from whichever equation divides by the larger of sin and cos, to avoid
		' dividing by a value near zero.
		If System.Math.Abs(Sin1) > System.Math.Abs(Cos1) Then
			GammaGamma = (Cos1 - Aff.D / (AlfaAlfa * BetaBeta)) / Sin1
		Else
			GammaGamma = (-Sin1 + Aff.C / (AlfaAlfa * BetaBeta)) / Cos1
		End If
		Aff.Alfa = AlfaAlfa
		Aff.Beta = BetaBeta
		Aff.Gamma = GammaGamma
		Aff.Theta = ThetaTheta
	End Sub
	Public Shared Function AffineFit(ByRef XY() As Vect2, ByRef UV() As Vect2, ByVal NumPoints As Integer, ByRef Aff As AffineType) As Double
		' Calculates the affine trasform information that will transform (XY())
		' to the points (UV()).
		' (XY(),UV()): array of points for fit
		' NumPoints: the number of points in the array to be used for fit
		' Aff: the information for the affine transform
		' AffineFit: the root mean squared value for the fit
		Dim RMS As Double
		Dim I, J As Integer
		Dim X, Y, U, V As Double
		Dim NTotal, Sum1, Sum2, Sum3, Sum4, Sum5, Sum6, Sum7, Sum8 As Double
		Dim Sum9, Sum10, Sum11 As Double
		Dim AM(3, 3), AMsav(3, 3), BMx(3), BMy(3) As Double
		Dim DX As Double
		Dim U0fit, V0fit As Double
		Dim OK As Boolean
		RMS = 10 ^ 30
		For I = 1 To NumPoints
			X = XY(I).X
			Y = XY(I).Y
			U = UV(I).X
			V = UV(I).Y
			NTotal += 1
			Sum1 += X
			Sum2 += Y
			Sum3 += X * X
			Sum4 += Y * Y
			Sum5 += X * Y
			Sum6 += U
			Sum7 += V
			Sum8 += U * X
			Sum9 += U * Y
			Sum10 += V * X
			Sum11 += V * Y
		Next I
		' Now do the matrix maniplautions to obtain the fit
		AM(1, 1) = Sum3
		AM(1, 2) = Sum5
		AM(1, 3) = Sum1
		AM(2, 1) = Sum5
		AM(2, 2) = Sum4
		AM(2, 3) = Sum2
		AM(3, 1) = Sum1
		AM(3, 2) = Sum2
		AM(3, 3) = NTotal
		' MatrixInversion overwrites its matrix. The untouched copy lets the same normal matrix be
		' solved a second time, for V.
		For I = 1 To 3
			For J = 1 To 3
				AMsav(I, J) = AM(I, J)
			Next
		Next
		BMx(1) = Sum8
		BMx(2) = Sum9
		BMx(3) = Sum6
		BMy(1) = Sum10
		BMy(2) = Sum11
		BMy(3) = Sum7
		' Both fits share the normal matrix [ΣX² ΣXY ΣX; ΣXY ΣY² ΣY; ΣX ΣY N]. At least three
		' non-collinear points are needed for it to be non-singular.
		OK = MatrixInversion(AM, BMx, 3)
		If OK Then OK = MatrixInversion(AMsav, BMy, 3)
		' On failure Aff is left unchanged and the 1E30 sentinel is returned.
		If OK Then
			Aff.A = BMx(1)
			Aff.B = BMx(2)
			Aff.U0 = BMx(3)
			Aff.C = BMy(1)
			Aff.D = BMy(2)
			Aff.V0 = BMy(3)
			Sum1 = 0.0#
			NTotal = 0.0#
			For I = 1 To NumPoints
				X = XY(I).X
				Y = XY(I).Y
				U = UV(I).X
				V = UV(I).Y
				AffineTransform(Aff, X, Y, U0fit, V0fit)
				DX = (U - U0fit) ^ 2 + (V - V0fit) ^ 2
				Sum1 = Sum1 + DX
				NTotal = NTotal + 1.0#
			Next I
			If (NTotal > 0.0#) Then RMS = Sqrt(Sum1 / NTotal)
			AffToGeo(Aff)
		End If
		AffineFit = RMS
	End Function
	Public Shared Function AffineFit0(ByVal XY() As Vect2, ByVal UV() As Vect2, ByVal NumPoints As Integer, ByRef Aff As AffineType) As Double
		' Calculates the affine trasform information that will transform (XY())
		' to the points (UV()).
		' (XY(),UV()): array of points for fit (starts at zero)
		' NumPoints: the number of points in the array to be used for fit
		' Aff: the information for the affine transform
		' AffineFit: the root mean squared value for the fit
		Dim RMS As Double
		Dim I, J As Integer
		Dim X, Y, U, V As Double
		Dim NTotal, Sum1, Sum2, Sum3, Sum4, Sum5, Sum6, Sum7, Sum8 As Double
		Dim Sum9, Sum10, Sum11 As Double
		Dim AM(3, 3), AMsav(3, 3), BMx(3), BMy(3) As Double
		Dim DX As Double
		Dim U0fit, V0fit As Double
		Dim OK As Boolean
		RMS = 10 ^ 30
		For I = 0 To NumPoints - 1
			X = XY(I).X
			Y = XY(I).Y
			U = UV(I).X
			V = UV(I).Y
			NTotal += 1
			Sum1 += X
			Sum2 += Y
			Sum3 += X * X
			Sum4 += Y * Y
			Sum5 += X * Y
			Sum6 += U
			Sum7 += V
			Sum8 += U * X
			Sum9 += U * Y
			Sum10 += V * X
			Sum11 += V * Y
		Next I
		' Now do the matrix maniplautions to obtain the fit
		AM(1, 1) = Sum3
		AM(1, 2) = Sum5
		AM(1, 3) = Sum1
		AM(2, 1) = Sum5
		AM(2, 2) = Sum4
		AM(2, 3) = Sum2
		AM(3, 1) = Sum1
		AM(3, 2) = Sum2
		AM(3, 3) = NTotal
		For I = 1 To 3
			For J = 1 To 3
				AMsav(I, J) = AM(I, J)
			Next
		Next
		BMx(1) = Sum8
		BMx(2) = Sum9
		BMx(3) = Sum6
		BMy(1) = Sum10
		BMy(2) = Sum11
		BMy(3) = Sum7
		OK = MatrixInversion(AM, BMx, 3)
		If OK Then OK = MatrixInversion(AMsav, BMy, 3)
		If OK Then
			Aff.A = BMx(1)
			Aff.B = BMx(2)
			Aff.U0 = BMx(3)
			Aff.C = BMy(1)
			Aff.D = BMy(2)
			Aff.V0 = BMy(3)
			Sum1 = 0.0#
			NTotal = 0.0#
			For I = 0 To NumPoints - 1
				X = XY(I).X
				Y = XY(I).Y
				U = UV(I).X
				V = UV(I).Y
				AffineTransform(Aff, X, Y, U0fit, V0fit)
				DX = (U - U0fit) ^ 2 + (V - V0fit) ^ 2
				Sum1 = Sum1 + DX
				NTotal = NTotal + 1.0#
			Next I
			If (NTotal > 0.0#) Then RMS = Sqrt(Sum1 / NTotal)
			AffToGeo(Aff)
		End If
		AffineFit0 = RMS
	End Function
	''' <summary>
	''' Terms are ordered by total degree q, Y^q first and X^q last. (0,0) gives 0, Y gives 1, X
	''' gives 2, and Y², XY, X² give 3, 4, 5. The product of consecutive integers is even, so the
	''' division is exact.
	''' </summary>
	Public Shared Function BiPolyIndex(ByVal I As Integer, ByVal J As Integer) As Integer
		' Returns the index in an BiPoly array
		' Note that I = J = 0 corresponds to index = 0
		BiPolyIndex = I + (I + J) * (I + J + 1) / 2.0#
	End Function
	''' <summary>
	''' Returns the highest index of order Q, not the count. Q = 2 gives 5, and that order has 6
	''' terms.
	''' </summary>
	Public Shared Function BiPolyNumTerms(ByVal Q As Object) As Integer
		' returns the number of terms for bipolynomial of order Q
		BiPolyNumTerms = (Q + 1) * (Q + 2) / 2 - 1
	End Function
	''' <summary>
	''' The search only counts up from the incoming Q, so Q must not exceed the order of k on entry.
	''' k = 4 gives Q = 2, J = 1, I = 1, which is XY.
	''' </summary>
	Public Shared Sub BiPolyGetIndex(ByVal k As Integer, ByRef I As Integer, ByRef J As Integer, Optional ByRef Q As Integer = 0)
		' Gets the index for the love and k element
		' Q is returned passed the maximum BiPoly
		Do While BiPolyNumTerms(Q) < k
			Q += 1
		Loop
		J = BiPolyNumTerms(Q) - k
		I = Q - J
	End Sub
	Public Shared Function BipolyTerm(ByVal k As Integer, ByVal X As Double, ByVal Y As Double) As Double
		Dim I, J As Integer
		BiPolyGetIndex(k, I, J)
		' 0^0 evaluates to 1, so the constant term is 1 at X = 0.
		BipolyTerm = X ^ I * Y ^ J
	End Function
	Public Shared Sub BipolyGrad(ByVal k As Integer, ByVal X As Double, ByVal Y As Double, ByRef dZdX As Double, ByRef dZdY As Double)
		' Calculate the gradient of the Bipolynomial
		Dim I, J As Integer
		Call BiPolyGetIndex(k, I, J)
		If I > 0 Then
			dZdX = I * X ^ (I - 1) * Y ^ J
		Else
			dZdX = 0.0#
		End If
		If J > 0 Then
			dZdY = J * X ^ I * Y ^ (J - 1)
		Else
			dZdY = 0.0#
		End If
	End Sub
	Public Shared Function BipolySurface(ByRef BP() As Double, ByVal Used() As Boolean, ByVal Num As Integer, ByVal X As Double, ByVal Y As Double) As Double
		' Returns the value for the bipolynomial
		Dim I, J, K As Integer
		Dim Sum As Double
		Sum = 0.0#
		For K = 0 To Num
			If Used(K) Then
				BiPolyGetIndex(K, I, J, 0)
				Sum = Sum + BP(K) * X ^ I * Y ^ J
			End If
		Next K
		BipolySurface = Sum
	End Function
	Public Shared Function BipolySurface(ByRef BP() As Double, ByVal Num As Integer, ByVal X As Double, ByVal Y As Double) As Double
		' Returns the value for the bipolynomial
		Dim I, J, K As Integer
		Dim Sum As Double
		Sum = 0.0#
		For K = 0 To Num
			BiPolyGetIndex(K, I, J, 0)
			Sum = Sum + BP(K) * X ^ I * Y ^ J
		Next K
		BipolySurface = Sum
	End Function
	Public Shared Function FitBiPolyTrajectory(ByVal P() As TrajPointType, ByVal NumP As Integer, ByVal Degree As Integer, ByRef Ax() As Double, ByRef Ay() As Double, ByRef FitErr As Double, ByRef MedianSEMP As Double, ByRef TrajLength As Double) As Boolean
		' Weighted least-squares fit of X and Y, each a polynomial of the given degree in
		' dT = JD - P(0).JD, so that CalcTrajPoint(Ax, Ay, Degree, dT, X, Y) evaluates it. The
		' weight of a point is 1 / SEMP^2. The points need not be in time order. FitErr is the RMS
		' distance of the points from the fit, MedianSEMP the median SEMP and TrajLength the length
		' of the fitted path from the earliest to the latest point.
		Dim MatX(Degree + 1, Degree + 1), MatY(,) As Double
		Dim Bx(Degree + 1), By(Degree + 1), S(NumP) As Double
		Dim I, J, K As Integer
		Dim W, dT, T0, T1, X, Y, X0, Y0, Sum As Double
		If NumP <= Degree Then Return False
		For I = 0 To NumP - 1
			dT = P(I).JD - P(0).JD
			W = 1.0# / P(I).SEMP ^ 2
			For J = 0 To Degree
				Bx(J + 1) += W * P(I).X * dT ^ J
				By(J + 1) += W * P(I).Y * dT ^ J
				For K = 0 To Degree
					MatX(J + 1, K + 1) += W * dT ^ (J + K)
				Next K
			Next J
			T0 = Min(T0, dT) : T1 = Max(T1, dT)
			S(I) = P(I).SEMP
		Next I
		' X and Y share the matrix; MatrixInversion overwrites the one it is given.
		MatY = CType(MatX.Clone(), Double(,))
		FitBiPolyTrajectory = MatrixInversion(MatX, Bx, Degree + 1) And MatrixInversion(MatY, By, Degree + 1)
		For J = 0 To Degree
			Ax(J) = Bx(J + 1)
			Ay(J) = By(J + 1)
		Next J
		For I = 0 To NumP - 1
			CalcTrajPoint(Ax, Ay, Degree, P(I).JD - P(0).JD, X, Y)
			Sum += (P(I).X - X) ^ 2 + (P(I).Y - Y) ^ 2
		Next I
		FitErr = Sqrt(Sum / NumP)
		MedianSEMP = Median(S, NumP)
		' The path is summed over 100 equal steps in time.
		TrajLength = 0.0#
		CalcTrajPoint(Ax, Ay, Degree, T0, X0, Y0)
		For I = 1 To 100
			CalcTrajPoint(Ax, Ay, Degree, T0 + (T1 - T0) * I / 100, X, Y)
			TrajLength += Sqrt((X - X0) ^ 2 + (Y - Y0) ^ 2)
			X0 = X : Y0 = Y
		Next I
	End Function
	Public Shared Function BiPolyFit(ByVal X() As Double, ByVal Y() As Double, ByVal Z() As Double, ByVal N As Integer, ByRef C() As Double, ByVal NC As Integer) As Double
		' Least-squares fit of Z over points 0..N-1 to the bipolynomial terms 0..NC, so that
		' BipolySurface(C, NC, X, Y) evaluates it. Returns the RMS residual in the units of Z.
		Dim W(N) As Double
		Dim I As Integer
		For I = 0 To N - 1
			W(I) = 1.0#
		Next I
		BiPolyFit = BiPolyFitW(W, X, Y, Z, N, C, NC)
	End Function
	Public Shared Function BiPolyFitW(ByVal W() As Double, ByVal X() As Double, ByVal Y() As Double, ByVal Z() As Double, ByVal N As Integer, ByRef C() As Double, ByVal NC As Integer) As Double
		' Weighted least-squares fit of Z to the bipolynomial terms 0..NC, with weight W() on each
		' squared residual. Returns the weighted RMS residual, Sqrt(Sum(W*R^2)/Sum(W)).
		Dim M(NC + 1, NC + 1) As Double
		Dim B(NC + 1) As Double
		Dim T(NC) As Double
		Dim I, J, K As Integer
		Dim R, Sum, SumW As Double
		ReDim C(NC)
		For I = 0 To N - 1
			For K = 0 To NC
				T(K) = BipolyTerm(K, X(I), Y(I))
			Next K
			For J = 0 To NC
				B(J + 1) += W(I) * Z(I) * T(J)
				For K = 0 To NC
					M(J + 1, K + 1) += W(I) * T(J) * T(K)
				Next K
			Next J
		Next I
		MatrixInversion(M, B, NC + 1)
		For J = 0 To NC
			C(J) = B(J + 1)
		Next J
		For I = 0 To N - 1
			R = Z(I) - BipolySurface(C, NC, X(I), Y(I))
			Sum += W(I) * R * R
			SumW += W(I)
		Next I
		If SumW > 0.0# Then BiPolyFitW = Sqrt(Sum / SumW)
	End Function
	Public Shared Function ClippedMean(ByRef A() As Double, ByVal N As Integer, ByVal ClipLevel As Double) As Double
		' Returns mean with clipping, then recompute
		Dim Mean, StD, Lower, Upper, Count As Double
		Dim Sum1 As Double
		Dim i As Integer
		' ArrayStats fills its third argument with the mean and its fourth with the SD. So here
		' StD receives the mean and Mean receives the standard deviation, and the window below is
		' mean ± ClipLevel·SD.
		Call ArrayStats(A, N, StD, Mean)
		Lower = StD - ClipLevel * Mean
		Upper = StD + ClipLevel * Mean
		Sum1 = 0.0#
		Count = 0.0#
		For i = 0 To N - 1
			If A(i) >= Lower And A(i) <= Upper Then
				Sum1 = Sum1 + A(i)
				Count = Count + 1.0#
			End If
		Next i
		' If every value is clipped, 0 is returned.
		If Count > 0.0# Then
			ClippedMean = Sum1 / Count
		Else
			ClippedMean = 0.0#
		End If
	End Function
	Public Shared Sub ArrayStats(ByRef A() As Double, ByVal N As Integer, ByRef Mean As Double, ByRef SD As Double)
		' This routine calculates the mean and standard deviation (SD) of (A())
		' N is the number of solid (not rejected) pixels
		' The Mean and SD are returned
		Dim i As Integer
		Dim Sum1, Sum2 As Double
		' With N below 2, the mean is A(0) and SD is 0. SD divides by N, so it is the population
		' figure.
		Mean = A(0)
		SD = 0.0#
		Sum1 = 0.0#
		Sum2 = 0.0#
		If N < 2 Then Exit Sub
		For i = 0 To N - 1
			Sum1 = Sum1 + A(i)
			Sum2 = Sum2 + A(i) ^ 2
		Next
		Mean = Sum1 / N
		SD = Sum2 / N - Mean ^ 2
		SD = System.Math.Sqrt(SD)
	End Sub
	Public Shared Function Median(ByRef A() As Double, ByVal N As Integer) As Double
		' Returns the median of the array
		' Returns A[N/2]
		Dim B() As Double
		Dim i As Integer
		' Elements 0 through N are copied, so A must hold N + 1 values, but only the first N are
		' sorted.
		ReDim B(N)
		For i = 0 To N
			B(i) = A(i)
		Next
		If N < 2 Then Median = B(0) : Exit Function
		Sort(B, N)
		' For even N this is the upper of the two middle values. N = 4 returns sorted element 2.
		Median = B(N \ 2)
	End Function
	Public Shared Function PercentileValue(ByRef A() As Double, ByVal N As Integer, ByVal Percentile As Double, ByRef index As Integer) As Double
		' Percentile is an input between zero and 100
		' Returns the value of an array A at a given percentile
		' The index for that element called index is also returned
		' PercentileValue is necessarily between A(0) and A(N-1)
		Dim B() As Double
		Dim i As Integer
		Dim PCT As Double
		ReDim B(N)
		For i = 0 To N
			B(i) = A(i)
		Next
		' For N below 2, index is left unchanged.
		If N < 2 Then PercentileValue = B(0) : Exit Function
		Sort(B, N)
		PCT = Percentile / 100.0# * (N - 1.0#)
		index = PCT
		PercentileValue = B(index)
	End Function
	Public Shared Sub Sort(ByRef A() As Double, ByVal N As Integer)
		' Routine to sort on element of an array A(0) to A(N-1)
		Dim gap As Long
		Dim i, j As Long
		Dim temp As Double
		' Comb sort is for quick sorting the top n-1 elements
		' such that the array isn't too far out of order
		gap = Max((N - 1) \ 2, 1)
		' Comb sort over A(0) to A(N-1), ascending. Gaps shrink by 1.3, so N = 10 uses gaps 4, 3,
		' 2, 1.
		Do While gap
			For i = gap To N - 1
				j = i - gap
				If A(j) > A(i) Then
					temp = A(j)
					A(j) = A(i)
					A(i) = temp
					' At gap 1 a swap steps i back so the moved element keeps sinking, as in an
					' insertion sort.
					If gap = 1 Then
						If j > 0 Then i = j - 1
					End If
				End If
			Next i
			gap = Int(gap / 1.3)
		Loop
	End Sub
	Public Shared Function DistanceRADec(ByVal RA1 As Double, ByVal Dec1 As Double, ByVal RA2 As Double, ByVal Dec2 As Double) As Double
		' Returns the distance for the two points given by (RA1,Dec1) and (RA2,Dec2)
		' NOTE: The RA and Declination are both given in radians
		' To convert from RADec to polar angle:
		' Theta = PiOverTwo - Dec
		' Phi = RA
		Dim Theta1, Theta2, Phi1, Phi2 As Double
		Dim V1, V2, V3 As Vect3
		Theta1 = PiOverTwo - Dec1
		Theta2 = PiOverTwo - Dec2
		Phi1 = RA1
		Phi2 = RA2
		' Normalize Two Stars to find vector mapping to toa unit sphere
		V1.X = Cos(Phi1) * Sin(Theta1)
		V1.Y = Sin(Phi1) * Sin(Theta1)
		V1.Z = Cos(Theta1)
		V2.X = Cos(Phi2) * Sin(Theta2)
		V2.Y = Sin(Phi2) * Sin(Theta2)
		V2.Z = Cos(Theta2)
		' Now find the distance
		V3.X = V1.X - V2.X
		V3.Y = V1.Y - V2.Y
		V3.Z = V1.Z - V2.Z
		DistanceRADec = System.Math.Sqrt(V3.X ^ 2 + V3.Y ^ 2 + V3.Z ^ 2)
	End Function
	Public Shared Function ArcLength(ByVal V1 As Vect3, ByVal V2 As Vect3) As Double
		' Returns the arc length between two vectors on a unit sphere
		Dim V3 As Vect3
		Dim N As Double
		V3 = Vect3Cross(V1, V2)
		N = Length(V3)
		Dim D As Double
		D = Dot(V1, V2)
		' atan2 of |a×b| and a·b keeps precision near 0 and π. Both scale by |a||b|, so non-unit
		' vectors give the same angle.
		ArcLength = Atan2(N, D)
	End Function
	Public Shared Function ArcLengthRADec(ByVal RA1 As Double, ByVal Dec1 As Double, ByVal RA2 As Double, ByVal Dec2 As Double) As Double
		'Returns the arc length between two points given in RA Dec in radians
		' given the two RADec angles
		Dim Z As Double
		' Haversine form of the angular separation, in radians.
		Z = Sqrt((Sin((Dec2 - Dec1) / 2)) ^ 2 + Cos(Dec1) * Cos(Dec2) * (Sin((RA2 - RA1) / 2)) ^ 2)
		ArcLengthRADec = 2.0# * Asin(Z)
	End Function
	Public Shared Function ArcLengthDeg(ByVal RAdeg1 As Double, ByVal Decdeg1 As Double, ByVal RAdeg2 As Double, ByVal Decdeg2 As Double) As Double
		' Returns the arc length in degrees given the RA and Dec in degrees
		ArcLengthDeg = RadToDeg(ArcLengthRADec(DegToRad(RAdeg1), DegToRad(Decdeg1), DegToRad(RAdeg2), DegToRad(Decdeg2)))
	End Function
	Public Shared Function GaussianRandomVariable(ByVal Mean As Double, ByVal SD As Double) As Double
		Dim X1, X2, W As Double
		Dim Temp As Double
		Do
			X1 = 2 * RanClass.NextDouble - 1
			X2 = 2 * RanClass.NextDouble - 1
			W = X1 ^ 2 + X2 ^ 2
		Loop While W >= 1.0#
		' Marsaglia polar method. Points outside the unit disk are rejected, and only one of the
		' two normal variates is returned.
		Temp = System.Math.Sqrt(-2.0# * System.Math.Log(W) / W)
		Return (Mean + SD * X2 * Temp)
	End Function
	''' <summary>
	''' 1000 mas is 1 arcsecond, about 4.848E-6 rad.
	''' </summary>
	Public Shared Function MasToRad(ByVal Mas As Double) As Double
		MasToRad = DegToRad(Mas / (60 * 60 * 1000.0#))
	End Function
	Public Shared Function RadToMas(ByVal Rad As Double) As Double
		RadToMas = RadToDeg(Rad) * 60 * 60 * 1000.0#
	End Function
	Public Shared Function ZernikeFit(ByVal P() As Vect3, ByVal NumPoints As Integer, ByRef Zernike() As Double, ByVal NumZern As Integer)
		' INPUTS:
		' P():			Array of points and heights for which to do fit
		' NumPoints:	The number of points in the array
		' NumZern:	    The highest Zernike term number to fit.  
		' OUTPUTS:
		' Zernike():	Array of Zernikes (starting with Zernike(0))
		' ZernikeFit: 	returns true if it completed successfully
		' NOTE:
		'   COORDINATES:
		'		(P().X,P().Y): should be scaled to the unit circle so that the 
		'		center of the circle is (0,0).
		' EXAMPLE:
		'       To call the routine to get Zernike 7 (coma x) and Zernike 8 (coma y), 
		'       the call would be:
		'       IF ZernikeFit(.....,7,Zernike()) THEN GOTO ....
		Dim M(NumZern, NumZern) As Double
		Dim B(NumZern) As Double
		ReDim Zernike(NumZern)
		Dim J As Integer
		Dim K As Integer
		Dim I As Integer
		For J = 1 To NumZern
			For K = 1 To NumZern
				M(J, K) = 0.0#
				For I = 0 To NumPoints - 1
					' The ByRef parameter named Zernike hides the function of the same name inside
					' this method, so the function must be qualified as MathLib.Zernike.
					M(J, K) += MathLib.Zernike(J - 1, P(I).X, P(I).Y) * MathLib.Zernike(K - 1, P(I).X, P(I).Y)
				Next
			Next
		Next
		For J = 1 To NumZern
			B(J) = 0.0#
			For I = 0 To NumPoints - 1
				B(J) += P(I).Z * MathLib.Zernike(J - 1, P(I).X, P(I).Y)
			Next
		Next
		Dim OK As Boolean
		OK = MatrixInversion(M, B, NumZern)
		' Coefficients are copied whether or not the inversion succeeded. Zernike(NumZern) is left
		' at zero by the ReDim.
		For J = 0 To NumZern - 1
			Zernike(J) = B(J + 1)
		Next
		Return OK
	End Function
	Public Shared Function ZernikeFit2D(ByVal Z(,) As Double, ByVal N As Integer, ByVal CORad As Double, ByRef Zernike() As Double, ByVal NumZern _
		 As Integer, ByVal Decimate As Integer)
		' INPUTS
		' Z():			Array of heights for which to do fit
		' N():			Dimensions of array, assumed to be a square
		' CORad:		Obscuration Radius (in normalized units so that aperture radius = 1
		' NumZern:	    The highest Zernike term number to fit.  
		' Decimate:	    Number of pixels to skip (to fill large arrays)
		' OUTPUTS:
		' Zernike():	Array of Zernikes (starting with Zernike(0))
		' ZernikeFit: 	returns true if it completed successfully
		' NOTE:
		'   COORDINATES:
		'		Z(): 	Should be scaled to the unit circle so that the 
		'				center of the circle is (0,0).
		' EXAMPLE:
		'       To call the routine to get Zernike 7 (coma x) and Zernike 8 (coma y), 
		'       the call would be:
		'       IF ZernikeFit(.....,7,Zernike()) THEN GOTO ....
		Dim M(NumZern, NumZern) As Double
		Dim B(NumZern) As Double
		ReDim Zernike(NumZern)
		Dim J As Integer
		Dim K As Integer
		Dim L As Integer
		Dim I As Integer
		Dim X, Y, CenterN, Rho2, RhoSquared As Double
		CenterN = N / 2.0#
		RhoSquared = CORad ^ 2
		' Decimate must be 1 or more, because a For step of 0 never advances. Only grid indices 0
		' through N - 1 are sampled.
		For I = 0 To N - 1 Step Decimate
			X = (I - CenterN) / CenterN
			For J = 0 To N - 1 Step Decimate
				Y = (J - CenterN) / CenterN
				Rho2 = X * X + Y * Y
				' Both sides of the test are squared radii. A CORad of 0.3 excludes points inside
				' Rho2 = 0.09.
				If Rho2 <= 1.0# And Rho2 >= RhoSquared Then
					For K = 1 To NumZern
						For L = 1 To NumZern
							M(K, L) += MathLib.Zernike(K - 1, X, Y) * MathLib.Zernike(L - 1, X, Y)
						Next
						B(K) += Z(I, J) * MathLib.Zernike(K - 1, X, Y)
					Next
				End If
			Next
		Next
		Dim OK As Boolean
		OK = MatrixInversion(M, B, NumZern)
		For K = 0 To NumZern - 1
			Zernike(K) = B(K + 1)
		Next
		Return OK
	End Function
	Public Shared Function ZernikeInnerProduct(ByVal Z(,) As Double, ByVal N As Integer, ByVal CORad As Double, ByVal ZNum As Integer, ByVal Decimate As Integer) As Double
		' Returns the Zerike coefficent assuming it is orthogonal
		Dim BigSum, LittleSum As Double
		Dim X, Y, CenterN, Rho2, RhoSquared, Zf As Double
		Dim I, J As Integer
		RhoSquared = CORad ^ 2
		CenterN = N / 2.0#
		For I = 0 To N - 1 Step Decimate
			X = (I - CenterN) / CenterN
			For J = 0 To N - 1 Step Decimate
				Y = (J - CenterN) / CenterN
				Rho2 = X * X + Y * Y
				If Rho2 <= 1.0# And Rho2 >= RhoSquared Then
					Zf = Zernike(ZNum, X, Y)
					BigSum += Z(I, J) * Zf
					LittleSum += Zf * Zf
				End If
			Next
		Next
		' This is exact only if the sampled surface has no component along the other terms. A zero
		' denominator gives NaN or Infinity.
		Return BigSum / LittleSum
	End Function
	Public Shared Sub RemoveZernike(ByRef Z(,) As Double, ByVal N As Integer, ByVal CORad As Double, ByVal ZNum As Integer, ByVal Coef As Double)
		' Removes a defined Zerike coefficent from the wavefront
		Dim X, Y, CenterN, Rho2, RhoSquared, ZF As Double
		Dim I, J As Integer
		RhoSquared = CORad ^ 2
		CenterN = N / 2.0#
		For I = 0 To N - 1
			X = (I - CenterN) / CenterN
			For J = 0 To N - 1
				Y = (J - CenterN) / CenterN
				Rho2 = X * X + Y * Y
				If Rho2 <= 1.0# And Rho2 >= RhoSquared Then
					ZF = Zernike(ZNum, X, Y)
					Z(I, J) = Z(I, J) - ZF * Coef
				End If
			Next
		Next
	End Sub
	Public Shared Function PolyLSF(ByVal X() As Double, ByVal Y() As Double, ByVal N As Long, ByRef Coeff() As Double, ByVal M As Integer) As Boolean
		' INPUTS:
		' X(),Y():	through which to fit curve (elements 0 to N-1)
		' N():		Number of points to fit
		' M():		Order of fit (straight line is M=1)
		' OUTPUTS:
		' Coeff()
		' PolyLSF:	True if the matrix inversion succeeded
		' NOTES:
		' Requires the matrix manipulation function, MatrixInversion
		Dim Am(,) As Double
		Dim Bm() As Double
		Dim I As Integer
		Dim J, XC As Integer
		ReDim Am(M + 1, M + 1)
		ReDim Bm(M + 1)
		ReDim Coeff(M + 1)
		' Initialize the matricies
		For J = 1 To M + 1
			Bm(J) = 0.0#
			For I = 1 To M + 1
				Am(J, I) = 0.0#
			Next I
		Next J
		' Am(J,I) is ΣX^(J+I-2), the Vandermonde normal matrix. Coeff(i) multiplies X^i.
		For J = 1 To M + 1
			For I = 1 To M + 1
				For XC = 0 To N - 1
					Am(J, I) = Am(J, I) + X(XC) ^ (J - 1) * X(XC) ^ (I - 1)
				Next XC
			Next I
		Next J
		' Fill out the B vector
		For J = 1 To M + 1
			For XC = 0 To N - 1
				Bm(J) = Bm(J) + Y(XC) * X(XC) ^ (J - 1)
			Next XC
		Next J
		' Invert the Matrix
		PolyLSF = MatrixInversion(Am, Bm, M + 1)
		' Coeff(0) to Coeff(M) are set. Coeff(M+1) is left at zero by the ReDim.
		For I = 0 To M
			Coeff(I) = Bm(I + 1)
		Next
	End Function
	Public Shared Sub MinMax(ByVal Data(,) As Double, ByVal N As Integer, ByRef Min As Double, ByRef Max As Double)
		' Routine to get minimum and maximum values of a matrix
		Dim i, j As Integer
		Min = Data(0, 0)
		Max = Data(0, 0)
		For i = 0 To N - 1
			For j = 0 To N - 1
				Min = System.Math.Min(Min, Data(i, j))
				Max = System.Math.Max(Max, Data(i, j))
			Next j
		Next i
	End Sub
	Public Shared Function PoissonRandomVariable(ByVal Mean) As Integer
		Dim c As Double
		' This one makes lots of range for Poisson distributions
		' with means larger than 1.0
		Dim P As Double

		' our random number between 0 ..1
		P = RanClass.NextDouble()

		PoissonRandomVariable = 0
		c = Exp(-Mean)
		' cdf after n samples
		Dim cdf As Double
		cdf = c

		' Inversion by summing Poisson probabilities until they pass the uniform draw. The count
		' is capped at 10·Mean + 10.
		While P > cdf And PoissonRandomVariable < 10 * Mean + 10
			PoissonRandomVariable += 1
			c = c * Mean / CDbl(PoissonRandomVariable)
			cdf += c
		End While
	End Function
	''' <summary>
	''' Ku and Kv must hold indices 0 through 5 in the order 1, X, Y, X², XY, Y². Kv is declared
	''' ByVal but still receives the results, because the array reference is shared. Points are
	''' 1-based.
	''' </summary>
	Public Shared Function QuadFit2D(ByRef XY() As Vect2, ByRef UV() As Vect2, ByVal NumPoints As Integer, ByRef Ku() As Double, ByVal Kv() As Double) As Double
		' Calculates the quadratic trasform information that will transform (XY())
		' to the points (UV()).
		' (XY(),UV()): array of points for fit
		' NumPoints: the number of points in the array to be used for fit
		' Ku(): the information for the U quadratic transform
		' Kv(): the information for the V quadratic transform
		' QuadFit2D: the root mean squared value for the fit, or -1 if no fit was found
		' NOTE: The coefficents as returned are for the scaled coordinates.
		' To convert the coefficents such that x and y are real, the U:
		'     K0 = Ku(0)
		'     Kx = Ku(1)/sx
		'     Ky = Ku(2)/sy
		'     Kxx = Ku(3)/(sx*sx)
		'     Kxy = Ku(4)/(sx*sy)
		'     Kyy = Ku(5)/(sy*sy)
		' NOTE: For V, the exact same relationship will hold (simply make K->L and u->v).
		' THEN u = K0 + Kx*x + Ky*y + Kxx*x*x + Kxy*x*x + Kyy*y*y
		Dim RMS As Double
		Dim I, J, K As Integer
		Dim X, Y, U, V As Double
		Dim NTotal, Sum1, Sum2, Sum3, Sum4, Sum5, Sum6, Sum7, Sum8 As Double
		Dim Sum9, Sum10, Sum11, Sum12, Sum13, Sum14, Sum15, Sum16, Sum17 As Double
		Dim Sum18, Sum19, Sum20, Sum21, Sum22, Sum23, Sum24, Sum25, Sum26 As Double
		Dim Kx(6, 6) As Double
		Dim Kxsav(6, 6) As Double
		Dim BMu(6) As Double
		Dim BMv(6) As Double
		Dim SMa As String
		Dim ScaleX, ScaleY As Double
		Dim DX As Double
		Dim U0fit, V0fit As Double
		Dim OK As Boolean
		Dim MinX As Double = 10 ^ 30
		Dim MaxX As Double = -10 ^ 30
		Dim MinY As Double = 10 ^ 30
		Dim MaxY As Double = -10 ^ 30
		For I = 1 To NumPoints
			MinX = Min(MinX, XY(I).X)
			MaxX = Max(MaxX, XY(I).X)
			MinY = Min(MinY, XY(I).Y)
			MaxY = Max(MaxY, XY(I).Y)
		Next
		ScaleX = MaxX - MinX
		ScaleY = MaxY - MinY
		RMS = 10 ^ 30
		' X and Y are divided by their ranges to keep the fourth-power sums in the 6x6 normal
		' matrix comparable. All X or all Y equal makes a range zero.
		For I = 1 To NumPoints
			X = XY(I).X / ScaleX
			Y = XY(I).Y / ScaleY
			U = UV(I).X
			V = UV(I).Y
			NTotal += 1
			Sum1 += X
			Sum2 += Y
			Sum3 += X * X
			Sum4 += Y * Y
			Sum5 += X * Y
			Sum6 += X * X * X
			Sum7 += X * X * Y
			Sum8 += X * Y * Y
			Sum9 += Y * Y * Y
			Sum10 += X * X * X * X
			Sum11 += X * X * X * Y
			Sum12 += X * X * Y * Y
			Sum13 += X * Y * Y * Y
			Sum14 += Y * Y * Y * Y
			Sum15 += U
			Sum16 += V
			Sum17 += U * X
			Sum18 += U * Y
			Sum19 += V * X
			Sum20 += V * Y
			Sum21 += U * X * X
			Sum22 += U * X * Y
			Sum23 += U * Y * Y
			Sum24 += V * X * X
			Sum25 += V * X * Y
			Sum26 += V * Y * Y
		Next I
		' Now do the matrix maniplautions to obtain the fit
		Kx(1, 1) = NTotal
		Kx(1, 2) = Sum1
		Kx(1, 3) = Sum2
		Kx(1, 4) = Sum3
		Kx(1, 5) = Sum5
		Kx(1, 6) = Sum4
		Kx(2, 1) = Sum1
		Kx(2, 2) = Sum3
		Kx(2, 3) = Sum5
		Kx(2, 4) = Sum6
		Kx(2, 5) = Sum7
		Kx(2, 6) = Sum8
		Kx(3, 1) = Sum2
		Kx(3, 2) = Sum5
		Kx(3, 3) = Sum4
		Kx(3, 4) = Sum7
		Kx(3, 5) = Sum8
		Kx(3, 6) = Sum9
		Kx(4, 1) = Sum3
		Kx(4, 2) = Sum6
		Kx(4, 3) = Sum7
		Kx(4, 4) = Sum10
		Kx(4, 5) = Sum11
		Kx(4, 6) = Sum12
		Kx(5, 1) = Sum5
		Kx(5, 2) = Sum7
		Kx(5, 3) = Sum8
		Kx(5, 4) = Sum11
		Kx(5, 5) = Sum12
		Kx(5, 6) = Sum13
		Kx(6, 1) = Sum4
		Kx(6, 2) = Sum8
		Kx(6, 3) = Sum9
		Kx(6, 4) = Sum12
		Kx(6, 5) = Sum13
		Kx(6, 6) = Sum14
		BMu(1) = Sum15
		BMu(2) = Sum17
		BMu(3) = Sum18
		BMu(4) = Sum21
		BMu(5) = Sum22
		BMu(6) = Sum23
		BMv(1) = Sum16
		BMv(2) = Sum19
		BMv(3) = Sum20
		BMv(4) = Sum24
		BMv(5) = Sum25
		BMv(6) = Sum26
		' A saved copy is needed because the first inversion destroys Kx and the V fit needs the
		' same matrix.
		For J = 1 To 6
			SMa = ""
			For K = 1 To 6
				SMa = SMa & "  " & Round(Kx(J, K), 10)
				Kxsav(J, K) = Kx(J, K)
			Next
		Next
		OK = MatrixInversion(Kx, BMu, 6)
		If Not OK Then
			RMS = -1.0#
			GoTo NoFitQuad2D
		End If
		OK = MatrixInversion(Kxsav, BMv, 6)
		If Not OK Then
			RMS = -1.0#
			GoTo NoFitQuad2D
		End If
		For J = 1 To 6
			Ku(J - 1) = BMu(J)
			Kv(J - 1) = BMv(J)
		Next
		' Now fix the fact that the inputs were scaled
		Ku(1) /= ScaleX
		Ku(2) /= ScaleY
		Ku(3) /= ScaleX * ScaleX
		Ku(4) /= ScaleX * ScaleY
		Ku(5) /= ScaleY * ScaleY
		Kv(1) /= ScaleX
		Kv(2) /= ScaleY
		Kv(3) /= ScaleX * ScaleX
		Kv(4) /= ScaleX * ScaleY
		Kv(5) /= ScaleY * ScaleY
		Sum1 = 0.0#
		NTotal = 0.0#
		For I = 1 To NumPoints
			X = XY(I).X
			Y = XY(I).Y
			U = UV(I).X
			V = UV(I).Y
			QuadTransform2D(Ku, Kv, X, Y, U0fit, V0fit)
			DX = (U - U0fit) ^ 2 + (V - V0fit) ^ 2
			Sum1 += DX
			NTotal += 1
		Next I
		If (NTotal > 0.0#) Then
			RMS = Sqrt(Sum1 / NTotal)
		Else
			RMS = 0.0#
		End If
NoFitQuad2D:
		QuadFit2D = RMS
	End Function
	Public Shared Sub QuadTransform2D(ByVal Ku() As Double, ByVal Kv() As Double, ByVal X As Double, ByVal Y As Double, ByRef U As Double, ByRef V As Double)
		U = Ku(0) + Ku(1) * X + Ku(2) * Y + Ku(3) * X * X + Ku(4) * X * Y + Ku(5) * Y * Y
		V = Kv(0) + Kv(1) * X + Kv(2) * Y + Kv(3) * X * X + Kv(4) * X * Y + Kv(5) * Y * Y
	End Sub
	Public Shared Function ClippedBackgroundStats(ByVal Im As ImageType, ByVal Decimation As Integer, ByVal ClipSigmaLow As Double, ByVal ClipSigmaHigh As Double, ByRef Mean As Double, ByRef Sigma As Double, Optional ByVal Plane As Integer = -1) As Integer
		' Computes the Mean and Sigma for the background of an image
		' Clips the pixels by kSigma if the number changed
		' Repeats until converged, or until 10 iterations
		' Returns number of iterations
		' Im:			  The input image
		' Decimation:	 Number of pixels to skip.  You might use a value of 2 to
		'			     compute only on the even pixels.
		' ClipSigmaLow:  The lower cutoff for clipping in sigma
		' ClipSigmaHigh: The upper cutoff for clipping in sigma
		' Mean:		     Returns the background Mean
		' Sigma:	     Returns the standard deviation
		' Plane:	     For a real image it doesn't matter, set this an integer zero 
		'					or higher to use that plane for a multiplane image
		Dim Size As Integer = (Im.N1 \ Decimation + 1) * (Im.N2 \ Decimation + 1)
		' The buffer is sized to hold every sample. A 2001 x 2001 image with Decimation 2 yields 1000 x
		' 1000 samples, because the border rows and columns are skipped.
		Dim Array(Size) As Double
		Dim i, j, Count, Num, Passes, Max As Integer
		Dim Changed As Boolean
		Count = 0
		Max = Im.N1
		For i = 1 To Max - 2 Step Decimation
			' A VB For statement evaluates its limit once, on entry. Reassigning Max here changes
			' only the inner bound, and the outer loop still runs to N1 - 2.
			Max = Im.N2
			For j = 1 To Max - 2 Step Decimation
				If Plane = -1 Then
					Array(Count) = Im.Data(i, j)
				Else
					Array(Count) = Im.DataMP(i, j, Plane)
				End If
				Count = Count + 1
			Next
		Next i
		' Throw out top and bottom few pixels (use sigma clipping to do this)
		Changed = True
		' Clipping repeats until a pass rejects nothing, up to 10 passes, and the pass count is
		' returned.
		Do While Passes < 10 And Changed
			Changed = TossOutliers(Array, Count, ClipSigmaLow, ClipSigmaHigh, Mean, Sigma, Num)
			Passes += 1
		Loop
		ClippedBackgroundStats = Passes
	End Function
	Public Shared Function TossOutliers(ByRef Array() As Double, ByVal NumArray As Integer, ByVal ClipSigmaLow As Double, ByVal ClipSigmaHigh As Double, ByRef Mean As Double, ByRef Sigma As Double, ByRef Num As Integer) As Boolean
		Dim Sum1, Sum2 As Double
		Dim i As Integer
		Dim SigmaLow, SigmaHigh As Double
		Dim Changed As Boolean = False
		Num = 0
		For i = 0 To NumArray - 1
			' Values at or below -1E100 are treated as already rejected. Rejected samples are
			' overwritten in place with that value, so the caller's array is altered.
			If Array(i) > -10 ^ 100 Then
				Sum1 += Array(i)
				Sum2 += Array(i) * Array(i)
				Num += 1
			End If
		Next i
		' With fewer than two survivors, Mean becomes their plain sum (the single value, or 0),
		' Sigma keeps its previous value, and False is returned.
		Mean = Sum1
		If Num < 2 Then
			' No variance
			TossOutliers = False
			Exit Function
		End If
		Mean = Sum1 / Num
		' Population variance. A slightly negative result from rounding is clamped to 0, and a
		' zero sigma ends the clipping.
		Sigma = (Sum2 - (Num * Mean * Mean)) / Num
		If Sigma >= 0.0# Then
			Sigma = System.Math.Sqrt(Sigma)
		Else
			Sigma = 0.0#
		End If
		If Sigma = 0.0# Then
			TossOutliers = False
			Exit Function
		End If
		SigmaLow = Mean - ClipSigmaLow * Sigma
		SigmaHigh = Mean + ClipSigmaHigh * Sigma
		For i = 0 To NumArray - 1
			If (Array(i) < SigmaLow Or Array(i) > SigmaHigh) And Array(i) > -10 ^ 100 Then
				Array(i) = -10 ^ 100
				Changed = True
			End If
		Next i
		' Recalculate the std dev and mean
		Sum1 = 0.0#
		Sum2 = 0.0#
		Num = 0
		For i = 0 To NumArray - 1
			If Array(i) > -10 ^ 100 Then
				Sum1 += Array(i)
				Sum2 += Array(i) * Array(i)
				Num += 1
			End If
		Next i
		Mean = Sum1
		If Num < 2 Then
			' No variance
			TossOutliers = False
			Exit Function
		End If
		Mean = Sum1 / Num
		Sigma = (Sum2 - (Num * Mean * Mean)) / Num
		If Sigma >= 0.0# Then
			Sigma = System.Math.Sqrt(Sigma)
		Else
			Sigma = 0.0#
		End If
		' True only if this pass rejected something new. Mean and Sigma describe the survivors
		' after this pass.
		TossOutliers = Changed
	End Function
	Public Shared Function FindBestEllipse(ByVal P() As Vect2, ByVal NumPoints As Integer, ByRef E As EllipseType) As Double
		' Least squares fit for best circle to a set of points
		' Ellipse function:  (X-Xc)^2+(Y-Yc)^2 - R^2=0
		' where (Xc,Yc) is the center of the ellipse, and Radii is 1.0
		' P(): the points to fit ellipse to
		' NumPoints: The number of points
		' E: Describes the ellipse, see also structure definition of ellipse for details
		' Returns the RMS to the deviation from the circle
		Dim CountTries As Integer
		Dim d0, d, AlfaOpt, BetaOpt, Xc0, Xc, Yc0, Yc As Double
		Dim Alfa, Beta As Double
		Dim j, k As Integer
		' Fewer than four points marks E invalid and returns 0 without touching the other fields.
		If NumPoints < 4 Then E.Valid = False : Return 0.0#
		E.Valid = True
		Dim FoundBetter As Boolean = True
		' Find the initial estimate of the center
		E.Xc = 0.0#
		E.Yc = 0.0#
		For j = 0 To NumPoints - 1
			E.Xc += P(j).X
			E.Yc += P(j).Y
		Next
		E.Xc /= NumPoints
		E.Yc /= NumPoints
		Xc = E.Xc
		Yc = E.Yc
		' This seems to converge after only a few tries
		CountTries = 0
		' Grid search for the center in steps of 0.25 coordinate units. It stops when no neighbour
		' is strictly better, or after 1000 moves, so the center is only resolved to 0.25.
		Do While FoundBetter And CountTries < 1000
			CountTries += 1
			FoundBetter = False
			d0 = CalcAB(P, NumPoints, Xc, Yc, AlfaOpt, BetaOpt)
			Xc0 = Xc
			Yc0 = Yc
			For j = -1 To +1
				For k = -1 To 1
					d = CalcAB(P, NumPoints, Xc + 0.25 * j, Yc + 0.25 * k, Alfa, Beta)
					If d < d0 Then
						d0 = d
						Xc0 = Xc + 0.25 * j
						Yc0 = Yc + 0.25 * k
						' Only a move to a different cell counts as progress. The (0,0) cell
						' repeats d0 and can never pass the strict test.
						If k <> 0 Or j <> 0 Then FoundBetter = True
					End If
				Next k
			Next j
			Xc = Xc0
			Yc = Yc0
		Loop
		' Fill in the data and exit
		' Calculate the best width (Xr) and height (Yr)
		E.Xc = Xc
		E.Yc = Yc
		' A non-positive coefficient has no real semi-axis, so that radius is reported as 0.
		If AlfaOpt > 0.0# Then
			E.Xr = 1.0# / Sqrt(AlfaOpt)
		Else
			E.Xr = 0.0#
		End If
		If BetaOpt > 0.0# Then
			E.Yr = 1.0# / Sqrt(BetaOpt)
		Else
			E.Yr = 0.0#
		End If
		E.Radius = (E.Xr + E.Yr) / 2.0#
		' The return value is the square root of the summed squared algebraic residuals, not
		' divided by NumPoints.
		FindBestEllipse = Sqrt(d0)
	End Function
	Private Shared Function CalcAB(ByVal P() As Vect2, ByVal NumPoints As Integer, ByVal Xc As Double, ByVal Yc As Double, ByRef Alfa As Double, ByRef Beta As Double) As Double
		' Calculate the x and y radius
		Dim j As Integer
		Dim X2, Y2, Sum1, Sum2, Sum3, Sum4, Sum5, Sum6, d As Double
		For j = 0 To NumPoints - 1
			X2 = (P(j).X - Xc) ^ 2
			Y2 = (P(j).Y - Yc) ^ 2
			Sum1 += X2
			Sum3 += Y2
			Sum2 += X2 * X2
			Sum4 += Y2 * Y2
			Sum5 += X2 * Y2
		Next
		' Least squares for α(x-xc)² + β(y-yc)² = 1 with no constant term, solved by Cramer's
		' rule. Points on a circle of radius 2 give α = β = 0.25 and a residual of 0.
		Alfa = (Sum1 * Sum4 - Sum3 * Sum5) / (Sum2 * Sum4 - Sum5 * Sum5)
		Beta = (Sum3 * Sum2 - Sum1 * Sum5) / (Sum2 * Sum4 - Sum5 * Sum5)
		For j = 0 To NumPoints - 1
			X2 = (P(j).X - Xc) ^ 2
			Y2 = (P(j).Y - Yc) ^ 2
			d = Alfa * X2 + Beta * Y2 - 1
			Sum6 += d ^ 2
		Next
		CalcAB = Sum6
	End Function
	''' <summary>
	''' Both radii shrink by Border, and OutsideEllipse grows them by Border. A point between the
	''' two tests is in the border band.
	''' </summary>
	Public Shared Function InsideEllipse(ByVal E As EllipseType, ByVal X As Double, ByVal Y As Double, ByVal Border As Double) As Boolean
		' Returns true if the point is inside the ellipse, a border
		' will be used for the test by changing Xr and Yr by Border.
		If ((X - E.Xc) / (E.Xr - Border)) ^ 2 + ((Y - E.Yc) / (E.Yr - Border)) ^ 2 < 1.0# Then InsideEllipse = True Else InsideEllipse = False
	End Function
	Public Shared Function OutsideEllipse(ByVal E As EllipseType, ByVal X As Double, ByVal Y As Double, ByVal Border As Double) As Boolean
		' Returns true if the point is outside the ellipse, a border
		' will be used for the test by changing Xr and Yr by Border.
		If ((X - E.Xc) / (E.Xr + Border)) ^ 2 + ((Y - E.Yc) / (E.Yr + Border)) ^ 2 > 1.0# Then OutsideEllipse = True Else OutsideEllipse = False
	End Function
	Public Shared Sub CubicSpline2DCoefs(ByVal N As Integer, ByVal ControlPoints() As Vect2, _
	   ByRef A() As Vect2, ByRef B() As Vect2, ByRef C() As Vect2, ByRef D() As Vect2)
		' ControlPoints: Control point that spline fit goes though
		' N:             Number of control point (N-1) equals number of segments
		' A(),B(),C(),D(): are the spline coefficents that go from X = 0 to X = 1
		' COMMENTS: ON RETURN:
		' KNOTS = A(i).X + B(i).X*t + C(i).X*t2 + D(i).X*t3 0 <= t <= 1
		' KNOTS = A(i).Y + B(i).Y*t + C(i).Y*t2 + D(i).Y*t3 0 <= t <= 1
		' SPLINE FOR X IS A POLYNOMIAL MADE FROM THE INTERSECTION OF FOUR CUBICS
		Dim AmX(1, 1), AmY(1, 1), BmX(1) As Double
		' ControlPoints(0) through ControlPoints(N) are read, so N + 1 points make N segments of
		' uniform parameter length 1. N - 1 unknowns are solved, so N - 1 may not exceed 500.
		ReDim AmX(N - 1, N - 1), AmY(N - 1, N - 1), BmX(N)
		ReDim A(N - 1), B(N - 1), C(N - 1), D(N - 1)
		Dim i As Integer
		'*******************************************
		' FIND SPLINES FOR X(T) CONTROL POINT
		' A(I)+B(I)*t+C(I)*t^2+D(I)*t^3 FROM I to I+1 DIMENSIONS OF AM,
		' XM, BM (n X n)  where n=NumPoint
		' DESCRIPTION OF EQUATIONS BY COLUMN
		' |D   D   D   D   |  .sc|   C   | = |12*(CPx(i-1)-CPx(i)-CPx(i+1))|
		' | 2 0 0 2 0 0 2 0 |   |STCOEF | = |                             |
		' |   2 0 0 2 0 0 2 0 |   |   I   | = |                             | *i-1
		' |     2 0 0 2 0 0 2 |   |       | = |                             | *i
		'                                      |                             | *i+1
		' USES NaturalS Cubic Spline BC
		' FILL IN MATRICES
		' THE INDEX OF XM AND Am IS OFF BY ONE.
		' I.E. CX(I) IS CI and AM( , (I+1)
		For i = 1 To N - 2		  'off diagonals = 1
			AmX(i + 1, i) = 1.0#
			AmX(i, i + 1) = 1.0#
			AmY(i + 1, i) = 1.0#
			AmY(i, i + 1) = 1.0#
		Next i
		For i = 1 To N - 1		  'diagonals = 4
			AmX(i, i) = 4.0#
			AmY(i, i) = 4.0#
		Next
		For i = 1 To N - 1
			BmX(i) = 6.0# * (ControlPoints(i - 1).X - 2 * ControlPoints(i).X + ControlPoints(i + 1).X)
		Next
		' BmX(0) and BmX(N) are never written and stay zero. This is the natural end condition of
		' zero curvature, and it is also why BmX can be reused for Y. AmX is consumed by the
		' inversion, which is why Y has its own matrix.
		MatrixInversion(AmX, BmX, N - 1)
		' With N = 1 the system is empty, every M is zero, and the single segment is the straight
		' line between the two points.
		For i = 0 To N - 1
			A(i).X = ControlPoints(i).X
			' With M = BmX as the second derivatives at the knots: B = P(i+1) - P(i) - (M(i+1) +
			' 2·M(i))/6, C = M(i)/2 and D = (M(i+1) - M(i))/6. These make the segment end exactly
			' on P(i+1).
			B(i).X = ControlPoints(i + 1).X - ControlPoints(i).X - (BmX(i + 1) + 2.0# * BmX(i)) / 6.0#
			C(i).X = BmX(i) / 2.0#
			D(i).X = (BmX(i + 1) - BmX(i)) / 6.0#
		Next
		' Do the y
		For i = 1 To N - 1
			BmX(i) = 6.0# * (ControlPoints(i - 1).Y - 2 * ControlPoints(i).Y + ControlPoints(i + 1).Y)
		Next
		MatrixInversion(AmY, BmX, N - 1)
		For i = 0 To N - 1
			A(i).Y = ControlPoints(i).Y
			B(i).Y = ControlPoints(i + 1).Y - ControlPoints(i).Y - (BmX(i + 1) + 2.0# * BmX(i)) / 6.0#
			C(i).Y = BmX(i) / 2.0#
			D(i).Y = (BmX(i + 1) - BmX(i)) / 6.0#
		Next
	End Sub
	Public Shared Sub MakeCubic2DSpline(ByVal N As Integer, ByVal CntlPnts() As Vect2, ByVal PointsPerSegment As Integer, ByRef Spline() As Vect2, ByRef NSpline As Integer)
		Dim A(1) As Vect2, B(1) As Vect2, C(1) As Vect2, D(1) As Vect2
		' Given the control points, calculate the various points in the 
		' spline and return them into the array Spline
		CubicSpline2DCoefs(N, CntlPnts, A, B, C, D)
		' N segments with PointsPerSegment steps give N·PointsPerSegment + 1 points. Each shared
		' joint is written twice with the same value.
		ReDim Spline(N * PointsPerSegment)
		Dim t, X, Y As Double
		Dim I, J, k As Integer
		For I = 0 To N - 1
			For J = 0 To PointsPerSegment
				t = J / PointsPerSegment
				k = J + I * PointsPerSegment
				X = A(I).X + B(I).X * t + C(I).X * t * t + D(I).X * t * t * t
				Y = A(I).Y + B(I).Y * t + C(I).Y * t * t + D(I).Y * t * t * t
				Spline(k).X = X
				Spline(k).Y = Y
			Next
		Next
		' NSpline is the last index, one less than the number of points.
		NSpline = N * PointsPerSegment
	End Sub
	Public Shared Sub CubicSpline3DCoefs(ByVal N As Integer, ByVal ControlPoints() As Vect3, _
	   ByRef A() As Vect3, ByRef B() As Vect3, ByRef C() As Vect3, ByRef D() As Vect3)
		' ControlPoints: Control point that spline fit goes though
		' N:             Number of control point (N-1) equals number of segments
		' A(),B(),C(),D(): are the spline coefficents that go from X = 0 to X = 1
		' COMMENTS: ON RETURN:
		' KNOTS = A(i).X + B(i).X*t + C(i).X*t2 + D(i).X*t3 0 <= t <= 1
		' KNOTS = A(i).Y + B(i).Y*t + C(i).Y*t2 + D(i).Y*t3 0 <= t <= 1
		' KNOTS = A(i).Z + B(i).Z*t + C(i).Z*t2 + D(i).Z*t3 0 <= t <= 1
		' SPLINE FOR X IS A POLYNOMIAL MADE FROM THE INTERSECTION OF FOUR CUBICS
		Dim AmX(1, 1), AmY(1, 1), AmZ(1, 1), BmX(1) As Double
		ReDim AmX(N - 1, N - 1), AmY(N - 1, N - 1), AmZ(N - 1, N - 1), BmX(N)
		ReDim A(N - 1), B(N - 1), C(N - 1), D(N - 1)
		Dim i As Integer
		'*******************************************
		' FIND SPLINES FOR X(T) CONTROL POINT
		' A(I)+B(I)*t+C(I)*t^2+D(I)*t^3 FROM I to I+1 DIMENSIONS OF AM,
		' XM, BM (n X n)  where n=NumPoint
		' DESCRIPTION OF EQUATIONS BY COLUMN
		' |D   D   D   D   |  .sc|   C   | = |12*(CPx(i-1)-CPx(i)-CPx(i+1))|
		' | 2 0 0 2 0 0 2 0 |   |STCOEF | = |                             |
		' |   2 0 0 2 0 0 2 0 |   |   I   | = |                             | *i-1
		' |     2 0 0 2 0 0 2 |   |       | = |                             | *i
		'                                      |                             | *i+1
		' USES NaturalS Cubic Spline BC
		' FILL IN MATRICES
		' THE INDEX OF XM AND Am IS OFF BY ONE.
		' I.E. CX(I) IS CI and AM( , (I+1)
		For i = 1 To N - 2		  'off diagonals = 1
			AmX(i + 1, i) = 1.0#
			AmX(i, i + 1) = 1.0#
			AmY(i + 1, i) = 1.0#
			AmY(i, i + 1) = 1.0#
			AmZ(i + 1, i) = 1.0#
			AmZ(i, i + 1) = 1.0#
		Next
		For i = 1 To N - 1		  'diagonals = 4
			AmX(i, i) = 4.0#
			AmY(i, i) = 4.0#
			AmZ(i, i) = 4.0#
		Next
		For i = 1 To N - 1
			BmX(i) = 6.0# * (ControlPoints(i - 1).X - 2 * ControlPoints(i).X + ControlPoints(i + 1).X)
		Next
		' The same layout as the 2-D case. BmX is reused for each axis because only indices 1
		' through N - 1 are overwritten.
		MatrixInversion(AmX, BmX, N - 1)
		For i = 0 To N - 1
			A(i).X = ControlPoints(i).X
			B(i).X = ControlPoints(i + 1).X - ControlPoints(i).X - (BmX(i + 1) + 2.0# * BmX(i)) / 6.0#
			C(i).X = BmX(i) / 2.0#
			D(i).X = (BmX(i + 1) - BmX(i)) / 6.0#
		Next
		For i = 1 To N - 1
			BmX(i) = 6.0# * (ControlPoints(i - 1).Y - 2 * ControlPoints(i).Y + ControlPoints(i + 1).Y)
		Next
		MatrixInversion(AmY, BmX, N - 1)
		For i = 0 To N - 1
			A(i).Y = ControlPoints(i).Y
			B(i).Y = ControlPoints(i + 1).Y - ControlPoints(i).Y - (BmX(i + 1) + 2.0# * BmX(i)) / 6.0#
			C(i).Y = BmX(i) / 2.0#
			D(i).Y = (BmX(i + 1) - BmX(i)) / 6.0#
		Next
		For i = 1 To N - 1
			BmX(i) = 6.0# * (ControlPoints(i - 1).Z - 2 * ControlPoints(i).Z + ControlPoints(i + 1).Z)
		Next
		MatrixInversion(AmZ, BmX, N - 1)
		For i = 0 To N - 1
			A(i).Z = ControlPoints(i).Z
			B(i).Z = ControlPoints(i + 1).Z - ControlPoints(i).Z - (BmX(i + 1) + 2.0# * BmX(i)) / 6.0#
			C(i).Z = BmX(i) / 2.0#
			D(i).Z = (BmX(i + 1) - BmX(i)) / 6.0#
		Next
	End Sub
	Public Shared Sub MakeCubic3DSpline(ByVal N As Integer, ByVal CntlPnts() As Vect3, ByVal PointsPerSegment As Integer, ByRef Spline() As Vect3, ByRef NSpline As Integer)
		Dim A(1) As Vect3, B(1) As Vect3, C(1) As Vect3, D(1) As Vect3
		' Given the control points, calculate the various points in the 
		' spline and return them into the array Spline
		CubicSpline3DCoefs(N, CntlPnts, A, B, C, D)
		ReDim Spline(N * PointsPerSegment)
		Dim t, X, Y, Z As Double
		Dim I, J, k As Integer
		For I = 0 To N - 1
			For J = 0 To PointsPerSegment
				t = J / PointsPerSegment
				k = J + I * PointsPerSegment
				X = A(I).X + B(I).X * t + C(I).X * t * t + D(I).X * t * t * t
				Y = A(I).Y + B(I).Y * t + C(I).Y * t * t + D(I).Y * t * t * t
				Z = A(I).Z + B(I).Z * t + C(I).Z * t * t + D(I).Z * t * t * t
				Spline(k).X = X
				Spline(k).Y = Y
				Spline(k).Z = Z
			Next
		Next
		NSpline = N * PointsPerSegment
	End Sub
	Public Shared Sub CalcTrajPoint(ByVal A() As Double, ByVal B() As Double, ByVal FitOrder As Double, ByVal dT As Double, ByRef X As Double, ByRef Y As Double)
		Dim k As Double
		X = 0.0#
		Y = 0.0#
		' A and B must hold FitOrder + 1 coefficients, from constant up to dT^FitOrder.
		For k = 0 To FitOrder
			X += A(k) * dT ^ k
			Y += B(k) * dT ^ k
		Next k
	End Sub
End Class
