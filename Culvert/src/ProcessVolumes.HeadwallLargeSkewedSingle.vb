' Builds the 3D faces of one culvert end's headwall for the large skewed single case, and the gap
' faces between box-culvert cell holes. The first routine finds the two back headwall corners. It
' does this by intersecting the wing-face edges with a line offset by the head width. It then adds
' the side, back, front and top faces to m_CulvertObj and records plan construction points in
' m_Construct and base elevation points in m_IO. The second routine walks the left or right head
' holes and chains their outline points into closed gap faces. Both read the shared module state
' m_Dir, m_Side, cd and the bearings, and m_Dir decides whether each face's point order is
' reversed.
Option Strict Off
Option Explicit On

Imports System.Math
Imports CulvertLibrary
Imports CulvertLibrary.Utility
Imports CulvertLibrary.Geometry
Imports CulvertLibrary.PointFaceHandler

Partial Module ProcessVolumes


	''' <summary>
	''' Adds the faces labelled S1 to S4, B2, F2 and TOP and returns the top face through ct.
	''' HeadWidth is signed, and its sign sets which way the back line is offset from the front
	''' faces.
	''' </summary>
	Private Sub Get_Headwall_Coords_LargeSkewedSingle(ByRef TopHt As Double, ByRef BotHt As Double, ByRef HeadWidth As Double, ByRef ct As ModelFaceClass)
		Dim tmpdropW1 As Point3
		Dim tmpdropW2 As Point3
		Dim w2OnSegment As Boolean, w1OnSegment As Boolean
		Dim W2blnConstructOverlaps As Boolean
		Dim W1TempPt As Point3
		Dim ConstructWwidth1 As Point3
		Dim Constructw2 As Point3
		Dim CurveBearing As Double
		Dim ConstructBearing As Double
		Dim w1BackPt As Point3
		Dim mf As ModelFaceClass
		' The back edge of the headwall passes through this point, which lies HeadWidth along the
		' culvert bearing from wing-1 face point 3.
		ConstructWwidth1 = LocatePoint(m_HeadW1Face(3), HeadWidth, m_CulvertBearing)
		Dim extwid As Double = 0.4
		' extwid takes the sign of HeadWidth, so W1TempPt lies 0.4 further out in the same
		' direction as the head-width offset.
		If HeadWidth < 0 Then extwid = -0.4
		W1TempPt = LocatePoint(ConstructWwidth1, extwid, m_CulvertBearing)
		Dim blnIntersect1 As Boolean
		Dim ptTemp As Point3
		Dim BackHWToEW_Dist As Double
		Dim BackHWToEW_Angle As Double
		' Only the angle from face point 2 toward point 1 is used later, because the distance is
		' replaced just below.
		CalcDistAndAngle(m_HeadW1Face(2), m_HeadW1Face(1), BackHWToEW_Dist, BackHWToEW_Angle)
		If (cd.WingwallType = WingwallTypes.PerpendicularFlared) Then
			BackHWToEW_Dist = 0.4

		Else
			' Non-flared wings add the horizontal run of the headwall height over the wing slope,
			' e.g. HeadHt 1.2 and WingSlope 2 give 0.4 + 0.6 = 1.0.
			BackHWToEW_Dist = 0.4 + cd.HeadHt / cd.WingSlope

		End If
		ptTemp = LocatePoint(m_HeadW1Face(1), BackHWToEW_Dist, BackHWToEW_Angle)

		' m_Construct(2) receives the intersection point, and its Z is cleared because the
		' construction points are plan positions.
		blnIntersect1 = LSLBIntersect(ptTemp, m_Construct(1), W1TempPt, m_SkewHeadBearing, m_Construct(2))
		m_Construct(2).Z = 0
		' w1OnSegment reports whether the skewed back line crosses wing-1 between face points 2
		' and 1.
		w2OnSegment = LSLBTrueIntersect(m_HeadW1Face(2), m_HeadW1Face(1), ConstructWwidth1, m_SkewHeadBearing + m_RotateBy, m_BackHeadwallW1, w1OnSegment)
		' When w1OnSegment is set, the segment intersection result is kept. Otherwise the back point
		' comes from the wing bearing line.
		If w1OnSegment = True Then
			'**  do nothing
		Else
			blnIntersect1 = LBLBIntersect(m_HeadW1Face(1), m_W1Bearing, ConstructWwidth1, m_SkewHeadBearing, m_BackHeadwallW1)
		End If
		' When the back corner lies on the wing edge, S1 starts from it at TopHt, and otherwise
		' from wing face point 1.
		m_CulvertObj.AddModelFace()
		mf = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
		mf.ModelLabel = "Head_" & m_Side & "S1"
		If w1OnSegment = True Then
			m_BackHeadwallW1.Z = TopHt : NewModelPoint(mf, m_BackHeadwallW1)

		Else
			NewModelPoint(mf, m_HeadW1Face(1))
		End If
		NewModelPoint(mf, m_HeadW1Face(2))
		NewModelPoint(mf, m_HeadW1Face(3))
		If w1OnSegment = True Then
			w1BackPt = m_BackHeadwallW1
		Else : w1BackPt = m_HeadW1Face(1)
		End If

		w1BackPt.Z = BotHt : NewModelPoint(mf, w1BackPt)
		w1BackPt.Z = TopHt : NewModelPoint(mf, w1BackPt)
		' Point order flips for m_Dir = -1, as it does for every face here except F2.
		If m_Dir = -1 Then Reverse_Points(mf)
		' S2 is only needed when the back corner came from the wing bearing line, and it fills the
		' strip between face point 1 and that corner.
		If w1OnSegment = True Then
		Else
			m_CulvertObj.AddModelFace()
			mf = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
			mf.ModelLabel = "Head_" & m_Side & "S2"
			NewModelPoint(mf, m_HeadW1Face(1))
			w1BackPt.Z = BotHt : NewModelPoint(mf, w1BackPt)
			m_BackHeadwallW1.Z = BotHt : NewModelPoint(mf, m_BackHeadwallW1)
			m_BackHeadwallW1.Z = TopHt : NewModelPoint(mf, m_BackHeadwallW1)
			NewModelPoint(mf, m_HeadW1Face(1))
			If m_Dir = -1 Then Reverse_Points(mf)
		End If
		ConstructWwidth1 = LocatePoint(m_HeadW2Face(3), HeadWidth, m_CulvertBearing)
		m_Construct(3) = m_Construct(2)

		W1TempPt = LocatePoint(ConstructWwidth1, extwid, m_CulvertBearing)
		CalcDistAndAngle(m_HeadW2Face(2), m_HeadW2Face(1), BackHWToEW_Dist, CurveBearing)
		If (cd.WingwallType = WingwallTypes.PerpendicularFlared) Then
			BackHWToEW_Dist = 0.4
		Else
			BackHWToEW_Dist = 0.4 + cd.HeadHt / cd.WingSlope
		End If
		Constructw2 = LocatePoint(m_HeadW2Face(1), BackHWToEW_Dist, CurveBearing)


		' Skews within 0.0005 of the 75 to 105 range take the near-square branch, e.g. SkewNo
		' 74.9996 passes because 74.9996 + 0.0005 >= 75.
		If cd.SkewNo + 0.0005 >= 75.0# And cd.SkewNo - 0.0005 <= 105 Then
			blnIntersect1 = LSLBIntersect(Constructw2, m_Construct(5), m_Construct(3), m_SkewHeadBearing, m_Construct(4))
			m_Construct(4).Z = 0

		Else
			W2blnConstructOverlaps = LBLBIntersect(m_Construct(2), m_AlignmentBearing, m_HeadW2Face(2), m_CulvertBearing, m_Construct(3))

			CalcDistAndAngle(Constructw2, m_Construct(5), BackHWToEW_Dist, ConstructBearing)
			Trace.WriteLine("constructbearing=" & CStr(ConstructBearing))
			' The limit is the reversed alignment bearing less the rotation, turned 85 degrees (in
			' radians) toward m_Dir, and it is wrapped into positive range when negative.
			Dim limitBearing As Double = m_AlignmentBearing + PI - m_RotateBy + (m_Dir * (85 / 180 * PI))
			If limitBearing < 0 Then limitBearing += 360 / 180 * PI
			' When one bearing sits just past zero and the other near 2 * PI, 2 * PI is added to
			' the small one so the min/max below compares like angles. For example,
			' ConstructBearing 6.2 and limitBearing 0.1 give limitBearing 6.383, so 6.2 is kept.
			If limitBearing < (0.5 * PI) And ConstructBearing > (1.5 * PI) Then 'Fix for warning when the bearing wraps past 360 degrees
				limitBearing = limitBearing + (360 / 180 * PI)
			ElseIf ConstructBearing < (0.5 * PI) And limitBearing > (1.5 * PI) Then
				ConstructBearing = ConstructBearing + (360 / 180 * PI)
			End If
			Trace.WriteLine("tmp85=" & CStr(limitBearing))
			Dim chosenBearing As Double
			' For m_Dir = 1 the smaller bearing is used and otherwise the larger one, so the
			' construction line turns no further than the 85-degree limit.
			If (m_Dir = 1) Then
				chosenBearing = IIf(ConstructBearing < limitBearing, ConstructBearing, limitBearing)
			Else
				chosenBearing = IIf(ConstructBearing > limitBearing, ConstructBearing, limitBearing)
			End If
			Trace.WriteLine("tmpcbearing=" & CStr(chosenBearing))
			W2blnConstructOverlaps = LBLBIntersect(m_Construct(3), chosenBearing, m_Construct(1), m_AlignmentBearing, m_Construct(5))
			m_Construct(5).Z = 0
			' In this branch m_Construct(4) and m_Construct(5) hold the same point.
			m_Construct(4) = m_Construct(5)
		End If

		' The wing-2 back line uses SkewHeadBearing + PI - m_RotateBy, while wing 1 used
		' SkewHeadBearing + m_RotateBy.
		W2blnConstructOverlaps = LSLBTrueIntersect(m_HeadW2Face(2), m_HeadW2Face(1), ConstructWwidth1, m_SkewHeadBearing + PI - m_RotateBy, m_BackHeadwallW2, w2OnSegment)
		If w2OnSegment = True Then

		Else
			W2blnConstructOverlaps = LBLBIntersect(m_HeadW2Face(1), m_W2Bearing, ConstructWwidth1, m_SkewHeadBearing, m_BackHeadwallW2)
		End If
		' Drop is the culvert fall across the head width, e.g. slope 0.02 and HeadWidth 3 give
		' Drop -0.06, which puts the base Z at TopHt - HeadHt + 0.06.
		m_BackHeadwallSwing = m_BackHeadwallW1
		'** s1f1 S3f3 ***
		Dim Drop As Double = -m_CulvertSlope * HeadWidth
		m_CulvertObj.AddModelFace()

		mf = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
		mf.ModelLabel = "Head_" & m_Side & "B2"
		' The back face B2 spans both back corners from the lowered base up to TopHt and is closed
		' by repeating its first point.
		tmpdropW1 = m_BackHeadwallSwing : tmpdropW1.Z = TopHt - cd.HeadHt - Drop : NewModelPoint(mf, tmpdropW1)
		tmpdropW2 = m_BackHeadwallW2 : tmpdropW2.Z = TopHt - cd.HeadHt - Drop : NewModelPoint(mf, tmpdropW2)
		tmpdropW2.Z = TopHt : NewModelPoint(mf, tmpdropW2)
		tmpdropW1.Z = TopHt : NewModelPoint(mf, tmpdropW1)
		tmpdropW1.Z = TopHt - cd.HeadHt - Drop : NewModelPoint(mf, tmpdropW1)
		If m_Dir = -1 Then Reverse_Points(mf)


		'*** S3f3
		If w2OnSegment = True Then

		Else
			m_CulvertObj.AddModelFace()

			mf = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
			mf.ModelLabel = "Head_" & m_Side & "S3"

			tmpdropW2 = m_BackHeadwallW2 : tmpdropW2.Z = TopHt : NewModelPoint(mf, tmpdropW2)
			tmpdropW2.Z = BotHt : NewModelPoint(mf, tmpdropW2)
			tmpdropW2 = m_HeadW2Face(1) : tmpdropW2.Z = BotHt : NewModelPoint(mf, tmpdropW2)
			tmpdropW2.Z = TopHt : NewModelPoint(mf, tmpdropW2)
			m_BackHeadwallW2.Z = TopHt : NewModelPoint(mf, m_BackHeadwallW2)
			If m_Dir = -1 Then Reverse_Points(mf)
		End If
		'*** S4f4
		m_CulvertObj.AddModelFace()

		mf = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
		mf.ModelLabel = "Head_" & m_Side & "S4"

		' S4 starts from the wing-2 back corner when it is on the segment, and otherwise from face
		' point 1, matching S1's choice on wing 1.
		If w2OnSegment = True Then
			tmpdropW2 = m_BackHeadwallW2
		Else : tmpdropW2 = m_HeadW2Face(1)
		End If
		tmpdropW2.Z = TopHt : NewModelPoint(mf, tmpdropW2)
		tmpdropW2.Z = BotHt : NewModelPoint(mf, tmpdropW2)
		tmpdropW2 = m_HeadW2Face(3) : NewModelPoint(mf, tmpdropW2)
		tmpdropW2.Z = TopHt : NewModelPoint(mf, tmpdropW2)
		If w2OnSegment = True Then
			m_BackHeadwallW2.Z = TopHt : NewModelPoint(mf, m_BackHeadwallW2)
		Else : NewModelPoint(mf, m_HeadW2Face(1))
		End If
		If m_Dir = -1 Then Reverse_Points(mf)
		'*** F2
		m_CulvertObj.AddModelFace()

		mf = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
		mf.ModelLabel = "Head_" & m_Side & "F2"
		tmpdropW1 = m_HeadW1Face(3) : tmpdropW1.Z = TopHt : NewModelPoint(mf, tmpdropW1)
		tmpdropW1.Z = TopHt - cd.HeadHt : NewModelPoint(mf, tmpdropW1)
		tmpdropW2 = m_HeadW2Face(2) : tmpdropW2.Z = TopHt - cd.HeadHt : NewModelPoint(mf, tmpdropW2)
		tmpdropW2.Z = TopHt : NewModelPoint(mf, tmpdropW2)
		tmpdropW1.Z = TopHt : NewModelPoint(mf, tmpdropW1)
		' The front face is reversed on the opposite direction from the other faces.
		If m_Dir = 1 Then Reverse_Points(mf)
		m_CulvertObj.AddModelFace()

		' The caller receives the top face through ct.
		ct = Nothing
		ct = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
		ct.ModelLabel = "Head_" & m_Side & "TOP"
		NewModelPoint(ct, m_HeadW1Face(2))
		' Wing face point 1 joins the top outline under the same condition that created S2.
		If w1OnSegment = False Then NewModelPoint(ct, m_HeadW1Face(1))

		If (cd.WingwallType = WingwallTypes.PerpendicularFlared) Then
			BackHWToEW_Dist = 0.0#
		Else
			BackHWToEW_Dist = cd.HeadHt / cd.WingSlope


		End If
		' m_IO(3) to m_IO(9) are base-level points at TopHt - HeadHt - Drop, and this one is
		' offset without the 0.4 extension used for the construction points.
		m_IO(3) = LocatePoint(m_HeadW1Face(1), BackHWToEW_Dist, BackHWToEW_Angle)
		m_IO(3).Z = TopHt - cd.HeadHt - Drop

		m_IO(4) = m_HeadW1Face(1)
		m_IO(4).Z = TopHt - cd.HeadHt - Drop

		tmpdropW1 = m_BackHeadwallW1
		tmpdropW1.Z = TopHt
		NewModelPoint(ct, tmpdropW1)
		m_IO(5) = m_BackHeadwallW1
		m_IO(5).Z = TopHt - cd.HeadHt - Drop
		m_IO(6) = m_IO(5)


		tmpdropW2 = m_BackHeadwallW2
		tmpdropW2.Z = TopHt
		NewModelPoint(ct, tmpdropW2)
		m_IO(6) = m_BackHeadwallW2
		m_IO(6).Z = TopHt - cd.HeadHt - Drop
		If w2OnSegment = False Then
			tmpdropW2 = m_HeadW2Face(1)
			tmpdropW2.Z = TopHt
			NewModelPoint(ct, tmpdropW2)
		End If
		m_IO(7) = m_BackHeadwallW2
		m_IO(7).Z = TopHt - cd.HeadHt - Drop
		m_IO(8) = m_HeadW2Face(1)
		m_IO(8).Z = TopHt - cd.HeadHt - Drop
		m_IO(9) = LocatePoint(m_HeadW2Face(1), BackHWToEW_Dist, CurveBearing)
		m_IO(9).Z = TopHt - cd.HeadHt - Drop

		tmpdropW2 = m_HeadW2Face(2)
		tmpdropW2.Z = TopHt
		NewModelPoint(ct, tmpdropW2)
		tmpdropW1 = m_HeadW1Face(2)
		tmpdropW1.Z = TopHt
		NewModelPoint(ct, tmpdropW1)
		' The top outline returns to wing-1 face point 2, which closes the ring started above.
		If m_Dir = -1 Then Reverse_Points(ct)

	End Sub

	''' <summary>
	''' Nothing is built when 2 * nSlabs &gt;= nCells - 1, e.g. 2 slabs and 5 cells give 4 &gt;= 4,
	''' while 1 slab and 5 cells go on.
	''' </summary>
	Private Sub Get_Headwall_Coords_RCBCLegGaps(ByRef iSt_Pipe As Short, ByRef iEnd_Pipe As Short, ByRef iDir_Pipe As Short)
		Dim j As Short
		Dim hpt As Point3
		Dim tmpheadholes() As Point3
		Dim ist_slab As Short, iend_slab As Short
		Dim ist_head As Short, iend_head As Short
		Dim ct As ModelFaceClass = Nothing
		Dim ch As ModelFaceClass = Nothing

		ReDim Preserve tmpheadholes(0)
		If cd.nSlabs * 2 >= cd.nCells - 1 Then Exit Sub

		' The first or last 2 * nSlabs holes are skipped, chosen by direction and side, e.g.
		' iSt_Pipe 1, iDir_Pipe 1 and 1 slab start at hole 3.
		If m_Dir = 1 Then
			If m_Side = "L" Then
				'** go from downstream
				ist_slab = iSt_Pipe + 2 * cd.nSlabs * iDir_Pipe : iend_slab = iEnd_Pipe
			Else
				ist_slab = iSt_Pipe : iend_slab = iEnd_Pipe - 2 * cd.nSlabs * iDir_Pipe
			End If
		Else
			If m_Side = "L" Then
				ist_slab = iSt_Pipe : iend_slab = iEnd_Pipe - 2 * cd.nSlabs * iDir_Pipe
			Else
				'** go from downstream
				ist_slab = iSt_Pipe + 2 * cd.nSlabs * iDir_Pipe : iend_slab = iEnd_Pipe
			End If
		End If

		Trace.WriteLine("doing leggaps")
		Trace.WriteLine("ist=" & CStr(ist_slab))
		Trace.WriteLine("iend=" & CStr(iend_slab))

		For i As Short = ist_slab To iend_slab Step iDir_Pipe
			If m_Side = "L" Then
				ch = m_CulvertObj.LeftHeadHole(i)
			Else : ch = m_CulvertObj.RightHeadHole(i)
			End If

			Trace.WriteLine("i=" & CStr(i))
			' Get_Headwall_Coords fills tmpheadholes with this hole's outline, which is read from
			' index 1.
			Get_Headwall_Coords(m_CulvertBearing, m_AlignmentBearing + m_RotateBy, ch, tmpheadholes)
			If iDir_Pipe = 1 Then
				ist_head = 1 : iend_head = UBound(tmpheadholes)
			Else
				ist_head = UBound(tmpheadholes) : iend_head = 1
			End If
			Trace.WriteLine("ist_hole=" & CStr(ist_head))
			Trace.WriteLine("iend_hole=" & CStr(iend_head))
			For j = ist_head To iend_head Step iDir_Pipe
				Trace.WriteLine("j=" & CStr(j))
				' For the first hole, its first point is skipped, its second opens a face, and
				' later points are added to that face.
				If i = ist_slab Then
					If j = ist_head Then
					ElseIf j = ist_head + iDir_Pipe Then
						Trace.WriteLine("update modelface (a)")

						m_CulvertObj.AddModelFace()
						ct = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
						ct.ModelLabel = "Gap_" & m_Side & "F2_" & CStr(i)
					Else
						Trace.WriteLine("2nd and sub=" & CStr(tmpheadholes(j).Y))
						NewModelPoint(ct, tmpheadholes(j))
					End If
				Else
					Trace.WriteLine("ist&2nd=" & CStr(tmpheadholes(j).Y))
					NewModelPoint(ct, tmpheadholes(j))
					' On later holes, reaching the second point closes the face by repeating its
					' first point, and a new face is opened unless this is the last hole.
					If j = ist_head + iDir_Pipe Then
						hpt.X = ct.ModelPoint(1).X : hpt.Y = ct.ModelPoint(1).Y : hpt.Z = ct.ModelPoint(1).Z
						Trace.WriteLine("closegap=" & CStr(hpt.Y))
						NewModelPoint(ct, hpt)
						If m_Dir = 1 Then Reverse_Points(ct)
						If i = iend_slab Then
							' This leaves only the point loop, and the hole loop ends as well
							' because i has reached iend_slab.
							Exit For
						Else
							Trace.WriteLine("updatemodelface (b)")
							m_CulvertObj.AddModelFace()
							ct = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
							ct.ModelLabel = "Gap_" & m_Side & "F2_" & CStr(i)
						End If
					End If
				End If
			Next j

		Next i
	End Sub


End Module
