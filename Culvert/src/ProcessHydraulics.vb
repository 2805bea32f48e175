''' <summary>
''' Computes inlet-control and outlet-control hydraulics for one culvert cell and writes headwater,
''' depth and velocity at the inlet and outlet back into the culvert's data object.
''' Process_Hydraulics clears the outputs first. It then calls Hydraulic_Constants, which fills the
''' module-level coefficients, slope correction, AP and Manning n that every later formula reads, so
''' that call must come first. Metric inputs are converted to feet and cfs for the empirical fits,
''' and results are converted back to metres. RCP and CSPl.P are treated as circular sections, and
''' every other type as a box of width B and height d.
''' </summary>
Module ProcessHydraulics
  Private KA As Double
  Private KB As Double
  Private KC As Double
  Private KD As Double
  Private Ke As Double
  Private KF As Double
  Private KL As Double
  'Culvert Type Constants
  Private AP As Double 'kinetic energy factor
  Private SC As Double
  ''' <summary>
  ''' Manning roughness, left as set by the last call to Hydraulic_Constants.
  ''' </summary>
  Public n As Double

  Public Sub Process_Hydraulics(ByRef CulvertObj As CulvertClass)
    Dim Slope, Q, B, HW3, d, D1, Dc, X, Y, A, Teta, Slope3, D4, P, V, Area, M0, Z, Vc As Double, Fs As Boolean
    Dim cdx As CulvertDataClass = CulvertObj.CulvertData
    Dim csx As CulvertScheduleClass = CulvertObj.CulvertSchedule
    cdx.InletDepth = 0
    cdx.InletHeadwater = 0
    cdx.InletVelocity = 0
    cdx.OutletCriticalDepth = 0
    cdx.OutletDepth = 0
    cdx.OutletHeadwater = 0
    cdx.OutletVelocity = 0
    cdx.OutletHead = 0
    ' Zero or negative discharge leaves every output at zero.
    If cdx.Discharge <= 0 Then
      Exit Sub
    End If
    Hydraulic_Constants(cdx)
    Fs = True
    If CulvertObj.LeftInvertPoint.Z < CulvertObj.RightInvertPoint.Z Then Fs = False

Slope = (cdx.RightEndPoint.Z - cdx.LeftEndPoint.Z) / (cdx.RightEndPoint.X - cdx.LeftEndPoint.X)
' Near-zero slopes are clamped so the square root at the Manning step is never zero.
If Math.Abs(Slope) < 0.0001 Then
  Slope = 0.0001
End If
' Converts m³/s to cfs and shares the flow among cells, so every later value is per cell.
Q = cdx.Discharge / 0.028316846592 / cdx.nCells
' Clear span in feet, for example (2.4 − 2·0.2) m / 0.3048 ≈ 6.56 ft.
B = (cdx.ExtWd - 2 * cdx.LegThick) / 0.3048
d = cdx.IntHt / 0.3048
A = B * d
Slope3 = csx.ActualLength / 0.3048
If (cdx.CulvertType = "RCP") Or (cdx.CulvertType = "CSPl.P") Then
  X = Q / d ^ 2.5
Else
  X = Q / B / d ^ 1.5
End If
' The fifth-degree polynomial gives inlet-control HW/d; SC·|S| is a slope correction, and
' ×30.48/100 converts feet to metres.
Y = KA + KB * X + KC * X ^ 2 + KD * X ^ 3 + Ke * X ^ 4 + KF * X ^ 5
HW3 = d * (Y - Math.Abs(Slope) * SC) * 30.48 / 100
If Fs Then
  cdx.InletHeadwater = CulvertObj.LeftInvertPoint.Z + HW3
Else
  cdx.InletHeadwater = CulvertObj.RightInvertPoint.Z + HW3
End If
cdx.InletHeadwater = HW3
' This is not a velocity but the Manning term Qn/(1.486√S), which is used to find normal depth.
V = Q * n / (1.486 * System.Math.Sqrt(System.Math.Abs(Slope)))
If (cdx.CulvertType = "RCP") Or (cdx.CulvertType = "CSPl.P") Then
  ' This is log10 of Qn/(1.486√S·d^(8/3)); above 0.335 the pipe runs full, and below it piecewise
  ' quadratics give log10(D1/d).
  X = Math.Log(V / d ^ 2.6667) / Math.Log(10)
  If X > Math.Log(0.335) / Math.Log(10) Then
    D1 = d
    Area = Math.PI * d * d / 4
  Else
    If X > Math.Log(0.315) / Math.Log(10) Then
      Teta = 1.0581646 + 2.82063 * X + 1.089492 * X ^ 2
    ElseIf X > Math.Log(0.247) / Math.Log(10) Then
      Teta = 0.685734 + 2.097532 * X + 1.125836 * X ^ 2
    Else
      Teta = 0.3063639 + 0.907884 * X + 0.192615 * X ^ 2
    End If
    D1 = 10 ^ Teta * d
    D4 = d / 2
    Dc = D1 - D4
    If D1 < D4 Then
      ' atan(x/√(1−x²)) equals arcsin x, so V becomes r² times the segment angle, and the next
      ' area adds Dc times the half-chord.
      V = D4 ^ 2 * (Math.PI / 2 - Math.Atan(Math.Abs(Dc / D4) / Math.Sqrt(-Math.Abs(Dc / D4) * Math.Abs(Dc / D4) + 1)))
    Else
      V = D4 ^ 2 * (Math.PI / 2 + Math.Atan(Dc / D4 / Math.Sqrt(-Dc / D4 * Dc / D4 + 1)))
    End If
    Area = Dc * Math.Sqrt(2 * D4 * D1 - D1 ^ 2) + V
  End If
Else
  ' For a box the ratio is taken over B^(8/3); above 2 the box runs full, and otherwise a
  ' polynomial gives D1/B, capped at height d.
  X = V / B ^ 2.6667
  If X > 2 Then
    D1 = d
    P = (B + d) * 2
  Else
    If X > 0.22 Then
      Teta = 0.084468 + 2.34061 * X - 1.53643 * X ^ 2 + 1.636594 * X ^ 3 - 0.677621 * X ^ 4
    Else
      Teta = 0.036402 + 3.6483784 * X - 15.152238 * X ^ 2 + 64.991913 * X ^ 3 - 110.31635 * X ^ 4
    End If
    D1 = Teta * B
    If D1 < d Then
      P = D1 * 2 + B
    Else
      D1 = d
      P = (B + d) * 2
    End If
  End If
  Area = B * D1
End If
cdx.InletVelocity = Q / Area * 0.3048
cdx.InletDepth = D1 * 0.3048
If (cdx.CulvertType = "RCP") Or (cdx.CulvertType = "CSPl.P") Then
  ' Outlet head is (1 + KL + friction) times the velocity head; 39.725 = 2·32.2·(π/4)², and
  ' 185n²L/d^(4/3) is the full-pipe friction term with R = d/4.
  HW3 = (1 + KL + 185 * n ^ 2 * Slope3 / d ^ (4 / 3)) * (Q ^ 2 / 39.725 / d ^ 4) * 0.3048
  X = Math.Log(Q / (32.2 / AP) ^ 0.5 / d ^ 2.5) / Math.Log(10)
  If X > Math.Log(0.7) / Math.Log(10) Then
    Teta = -0.0244603 + 0.2017057 * X - 0.64009815 * X ^ 2 + 0.695619 * X ^ 3
  Else
    Teta = -0.0051657 + 0.407362 * X - 0.1830236 * X ^ 2 - 0.0915565 * X ^ 3
  End If
  Dc = 10 ^ Teta * d
Else
  ' M0 is the hydraulic radius of the full box.
  M0 = A / ((B + d) * 2)
  HW3 = (Q / 10) ^ 2 * (1.555 * (KL + 1) / A ^ 2 + 45.095 * n ^ 2 * Slope3 / (A ^ 2 * M0 ^ (4 / 3))) * 0.3048
  ' This is rectangular critical depth (q²/g)^(1/3), where 32.2^(−1/3) ≈ 0.315.
  Dc = 0.315 * (Q / B) ^ 0.666667
End If
If Dc > d Then Dc = d
' The outlet reference depth is the larger of (dc + D)/2 and tailwater, and headwater then
' subtracts the fall L·|S|.
Z = (Dc + d) / 2 * 0.3048
cdx.OutletCriticalDepth = Dc * 0.3048
If Fs Then
  Vc = cdx.Tailwater
  If Vc > Z Then Z = Vc
  cdx.OutletHeadwater = (HW3 + Z - csx.ActualLength * Math.Abs(Slope))
Else
  Vc = cdx.Tailwater
  If Vc > Z Then Z = Vc
  cdx.OutletHeadwater = (HW3 + Z - csx.ActualLength * Math.Abs(Slope))
End If
cdx.OutletHead = HW3

' Tailwater in feet, so it can be compared with d and Dc.
Vc = Vc / 0.3048
If (cdx.CulvertType = "RCP") Or (cdx.CulvertType = "CSPl.P") Then
  D4 = d / 2
  ' The outlet runs full when tailwater or critical depth reaches the crown; otherwise it uses the
  ' larger of the two.
  If (Vc >= d) Or (Dc >= d) Then
    Y = d
    Area = Math.PI * D4 ^ 2
  Else
    If Dc < Vc Then
      Y = Vc
    Else
      Y = Dc
    End If
    Dc = Y - D4
    If Y < D4 Then
      V = D4 ^ 2 * (Math.PI / 2 - Math.Atan(Math.Abs(Dc / D4) / Math.Sqrt(-Math.Abs(Dc / D4) * Math.Abs(Dc / D4) + 1)))
    Else
      V = D4 ^ 2 * (Math.PI / 2 + Math.Atan(Dc / D4 / Math.Sqrt(-Dc / D4 * Dc / D4 + 1)))
    End If
    Area = Dc * Math.Sqrt(2 * D4 * Y - Y ^ 2) + V
  End If
Else
  If Vc >= d Then
    Y = d
  ElseIf Dc < Vc Then
    Y = Vc
  Else
    Y = Dc
  End If
  Area = B * Y
End If

cdx.OutletVelocity = Q / Area * 0.3048
cdx.OutletDepth = Y * 0.3048
End Sub

Private Sub Hydraulic_Constants(ByRef cd As CulvertDataClass)
  ' There is no Case Else, so an unmatched type keeps the values from the previous call.
  Select Case cd.CulvertType
    Case "RCP"
      'culvert type is concrete pipe
      KA = 0.08748299
      KB = 0.706578
      KC = -0.253295
      KD = 0.0667001
      Ke = -0.00661651
      KF = 0.000250619
      SC = 0.5 '3/4 studs on RCP
      AP = 1.04
      n = 0.012
    Case "CSPl.P"
      If Not cd.CSPIPLeftEnd Then
        KA = 0.167433
        KB = 0.538595
        KC = -0.149374
        KD = 0.0391543
        Ke = -0.00343974
        KF = 0.000115882
        SC = 0.5 '3/4 studs for CSS
      Else
        KA = 0.107137
        KB = 0.757789
        KC = -0.361462
        KD = 0.1233932
        Ke = -0.01606422
        KF = 0.00076739
        SC = 0 'Full turned down bar on CSPI at low end
      End If
      AP = 1.12
      ' n is graded by interior height in metres, for example 0.9 gives 0.019.
      If cd.IntHt <= 0.45 Then
        n = 0.014
      ElseIf cd.IntHt <= 0.6 Then
        n = 0.016
      ElseIf cd.IntHt <= 0.75 Then
        n = 0.018
      ElseIf cd.IntHt <= 1.05 Then
        n = 0.019
      Else
        n = 0.02
      End If
    Case "RCBC"
      'culvert type is rcbc
      If cd.IsCulvertLarge Then
        KA = 0.0724927
        KB = 0.507087
        KC = -0.117474
        KD = 0.0221702
        Ke = -0.00148958
        KF = 0.000038
      Else
        KA = 0.122117
        KB = 0.505435
        KC = -0.10856
        KD = 0.0207809
        Ke = -0.00136757
        KF = 0.00003456
      End If
      SC = 0.5 '3/4 studs on rcbc
      ' AP is read only in the circular critical-depth fit, so a box never divides by this zero.
      AP = 0#
      n = 0.012

  End Select
  KL = cd.Ke 'total head loss coeficient (including entrance head loss coeficient)
End Sub

End Module
