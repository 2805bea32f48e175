' Builds the 3D face model and concrete quantities for one side of a culvert: a footing slab for
' small pipes and the headwall for large culverts. Each routine reads head and wing face points,
' bearings and culvert data already held in module fields. It works out plan corners with
' point-offset and line-intersection helpers, then appends labelled closed faces to m_CulvertObj,
' reversing point order according to m_Dir. Side-specific results are written back to module
' fields for later steps: excavation corners, apron points, back headwall points, m_IO markers and
' volumes. Get_Headwall writes height and width, dispatches on size and culvert type, and then
' records the volumes and reinforcement mass that the chosen routine left behind.
Option Strict Off
Option Explicit On

Imports System.Math
Imports CULVERTLIBRARY
Imports CulvertLibrary.Geometry

Partial Module ProcessVolumes

#Region "Footings"

	''' <summary>
	''' Builds the footing slab under one side as a seven-point plan outline whose seventh point
	''' repeats the first, then adds top, bottom and side faces and sets m_FootVol_UnReinforced. It
	''' needs m_pHead_S1, m_pHead_S2, the bearings and m_Side set beforehand. It also fills this
	''' side's excavation corners: indices 1 to 3 on the left, 4 to 6 on the right.
	''' </summary>
	Private Sub Get_Footing_Coords_SmallPipes()

		Dim rc As Boolean
		Dim Apron(5) As Point3
		Dim swingpt As Point3
		Dim Apron_X As Double 'top face width of apron (+ve means longitudinal face widens)
		Dim Apron_Y As Double 'front end of apron (+ve means left end moves out from left side)
		Dim W1B_perp As Double 'culvert bearing of perpendicular to W1 Flowline
		Dim i As Short
		Dim footBearing As Double
		Dim p As Double
		Dim bearing As Double
		Dim Apron_Z As Double
		Dim ModelFace As ModelFaceClass
		Dim Top_PointArray(), Front_PointArray(), Back_PointArray() As Double
		Dim FLeftFooting(7), BLeftFooting(7) As Point3

		System.Diagnostics.Trace.WriteLine("Enter Small_Pipes_Footings_Coordinates")

		' Index 0 is never filled; the outline points go in slots 1 to 7.
		ReDim Preserve Top_PointArray(0)
		ReDim Preserve Front_PointArray(0)
		ReDim Preserve Back_PointArray(0)

		' Offsets are mirrored by side: on the left Apron_X is +FootWd and Apron_Y is -FootOH, and
		' on the right the signs flip, so the same offsets place the slab outward on either side.
		If m_Side = "L" Then
			Apron_X = cd.FootWd
			Apron_Y = -cd.FootOH
		Else
			Apron_X = -cd.FootWd
			Apron_Y = cd.FootOH
		End If

		Update_ModelValue(m_CulvertObj, "Foot", m_Side, "Width", cd.FootWd)
		' Skew in degrees becomes a radian turn from the alignment: SkewNo 90 gives the alignment
		' bearing itself, and SkewNo 60 gives the alignment bearing minus about 0.524.
		W1B_perp = m_AlignmentBearing + ((cd.SkewNo - 90) * PI / 180.0#)
		bearing = m_AlignmentBearing + PI / 2
		footBearing = m_AlignmentBearing + m_RotateBy
		p = 0.0#

		'SET APRON(5) - WINGWALL 1 APRON START AT SWING POINT
		Apron_Z = m_pHead_S1(4).Z
		' Point 5 is found in two steps: FootOH along the alignment turned by m_RotateBy from head
		' point 4, then Apron_Y square to the alignment. All slab top points share that head
		' point's level.
		swingpt = LocatePoint(m_pHead_S1(4), cd.FootOH, footBearing)
		FLeftFooting(5) = LocatePoint(swingpt, Apron_Y, bearing)
		FLeftFooting(5).Z = Apron_Z

		If m_Side = "L" Then
			' The excavation corner is where the culvert-bearing line through head point 3 meets
			' the alignment-bearing line through point 5. Its level sits deck plus bed thickness
			' below that head point.
			rc = LBLBIntersect(m_pHead_S1(3), m_CulvertBearing, FLeftFooting(5), m_AlignmentBearing, m_ExcavCul_Left(1))
			m_ExcavCul_Left(1).Z = m_pHead_S1(3).Z - (cd.DeckThick + cd.BedThick)
			System.Diagnostics.Trace.WriteLine("m_excavcul_left(1).x=" & CStr(m_ExcavCul_Left(1).X))
			System.Diagnostics.Trace.WriteLine("m_excavcul_left(1).y=" & CStr(m_ExcavCul_Left(1).Y))
			System.Diagnostics.Trace.WriteLine("m_excavcul_left(1).z=" & CStr(m_ExcavCul_Left(1).Z))
		Else
			rc = LBLBIntersect(m_pHead_S1(3), m_CulvertBearing, FLeftFooting(5), m_AlignmentBearing, m_ExcavCul_Right(4))
			m_ExcavCul_Right(4).Z = m_pHead_S1(3).Z - (cd.DeckThick + cd.BedThick)
		End If
		m_W1_Apron = FLeftFooting(5)

		'SET APRON(6)
		FLeftFooting(6) = LocatePoint(FLeftFooting(5), Apron_X, bearing)
		FLeftFooting(6).Z = Apron_Z

		'Set APRON(3)
		footBearing = m_AlignmentBearing + PI - m_RotateBy
		p = 0.0#
		If cd.nCells > 1 Then
			footBearing = m_AlignmentBearing + PI - m_RotateBy
			footBearing += (cd.SkewAngle * m_Dir)
		End If

		swingpt = LocatePoint(m_pHead_S2(4), cd.FootOH, footBearing)
		' At this end the Apron_Y and Apron_X offsets run square to the alignment for a single
		' cell and along the culvert bearing for multi-cell layouts, so points 3 and 2 follow the
		' headwall line.
		If cd.nCells = 1 Then
			footBearing = bearing
		Else
			footBearing = (m_CulvertBearing)
		End If
		FLeftFooting(3) = LocatePoint(swingpt, Apron_Y, footBearing)
		FLeftFooting(3).Z = Apron_Z
		m_W2_apron = FLeftFooting(3)

		If m_Side = "L" Then
			' Here the second line runs along W1B_perp rather than the alignment, giving the far
			' excavation corner.
			rc = LBLBIntersect(m_pHead_S2(3), m_CulvertBearing, FLeftFooting(3), W1B_perp, m_ExcavCul_Left(3))
			System.Diagnostics.Trace.WriteLine("m_excavcul_left(3).x=" & CStr(m_ExcavCul_Left(3).X))
			System.Diagnostics.Trace.WriteLine("m_excavcul_left(3).y=" & CStr(m_ExcavCul_Left(3).Y))
			m_ExcavCul_Left(3).Z = m_pHead_S2(3).Z - (cd.DeckThick + cd.BedThick)
		Else
			rc = LBLBIntersect(m_pHead_S2(3), m_CulvertBearing, FLeftFooting(3), W1B_perp, m_ExcavCul_Right(6))
			m_ExcavCul_Right(6).Z = m_pHead_S2(3).Z - (cd.DeckThick + cd.BedThick)
		End If

		FLeftFooting(2) = LocatePoint(FLeftFooting(3), Apron_X, footBearing)
		FLeftFooting(2).Z = Apron_Z

		' A skewed multi-cell slab bends: points 4 and 1 are where the alignment-bearing edges
		' from 5 and 6 meet the W1B_perp lines through 3 and 2, and the middle excavation corner
		' takes point 4 at the first corner's level. Otherwise 4 and 1 repeat 3 and 2, so the
		' outline is a quadrilateral with doubled corners and the middle excavation corner copies
		' the first.
		If cd.nCells > 1 And cd.Skewed Then
			rc = LBLBIntersect(FLeftFooting(5), m_AlignmentBearing, FLeftFooting(3), W1B_perp, FLeftFooting(4))
			rc = LBLBIntersect(FLeftFooting(6), m_AlignmentBearing, FLeftFooting(2), W1B_perp, FLeftFooting(1))
			If m_Side = "L" Then
				m_ExcavCul_Left(2) = FLeftFooting(4)
				m_ExcavCul_Left(2).Z = m_ExcavCul_Left(1).Z
			Else
				m_ExcavCul_Right(5) = FLeftFooting(4)
				m_ExcavCul_Right(5).Z = m_ExcavCul_Right(4).Z
			End If
		Else
			FLeftFooting(4) = FLeftFooting(3)
			FLeftFooting(1) = FLeftFooting(2)		'Culvbearing OR LBLB bearing
			If m_Side = "L" Then
				m_ExcavCul_Left(2) = m_ExcavCul_Left(1)
			Else
				m_ExcavCul_Right(5) = m_ExcavCul_Right(4)
			End If
		End If
		FLeftFooting(4).Z = Apron_Z
		FLeftFooting(1).Z = Apron_Z
		m_Swing_Apron = FLeftFooting(4)

		' Repeating point 1 closes the outline for both the face and the area sum.
		FLeftFooting(7) = FLeftFooting(1)

		' Surfaces
		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Footing_" & m_Side & "T"
			For i = 1 To 7
				Call NewModelPoint(ModelFace, FLeftFooting(i))
			Next i
			' Top and bottom are reversed under opposite m_Dir values, so the two faces end up
			' wound in opposite directions.
			If m_Dir = -1 Then
				Call Reverse_Points(ModelFace)
			End If

			For i = 1 To 7
				ReDim Preserve Top_PointArray(i)
				ReDim Preserve Front_PointArray(i)
				ReDim Preserve Back_PointArray(i)

				Top_PointArray(i) = FLeftFooting(i).X
				Front_PointArray(i) = FLeftFooting(i).Y
				Back_PointArray(i) = FLeftFooting(i).Z
			Next i
			' Unreinforced volume is the plan area of the outline's X and Y coordinates times
			' FootDth; for example, an area of 3.0 with a depth of 0.3 gives 0.9.
			m_FootVol_UnReinforced = Polygon_Area(Top_PointArray, Front_PointArray) * cd.FootDth
		End With

		' The arrays shrink back to the single unused slot.
		ReDim Preserve Top_PointArray(0)
		ReDim Preserve Front_PointArray(0)
		ReDim Preserve Back_PointArray(0)

		' Footing Bottom
		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Footing_" & m_Side & "B"
			' Bottom points copy the top ones and drop by FootDth, so the slab has a uniform
			' thickness.
			For i = 1 To 7
				BLeftFooting(i) = FLeftFooting(i)
				BLeftFooting(i).Z = BLeftFooting(i).Z - cd.FootDth
				Call NewModelPoint(ModelFace, BLeftFooting(i))
			Next i
			If m_Dir = 1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		' Longitudinal surfaces
		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Footing_" & m_Side & "F1"
			Apron(1) = FLeftFooting(5)
			Apron(2) = FLeftFooting(4)
			Apron(3) = BLeftFooting(4)
			Apron(4) = BLeftFooting(5)
			Apron(5) = Apron(1)
			For i = 1 To 5
				Call NewModelPoint(ModelFace, Apron(i))
			Next i
			If m_Dir = -1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Footing_" & m_Side & "S3"
			Apron(1) = FLeftFooting(6)
			Apron(2) = FLeftFooting(1)
			Apron(3) = BLeftFooting(1)
			Apron(4) = BLeftFooting(6)
			Apron(5) = Apron(1)
			For i = 1 To 5
				Call NewModelPoint(ModelFace, Apron(i))
			Next i
			If m_Dir = 1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		' F2 and S4 cover edges 4-3 and 1-2, which only have length when the slab bends; in the
		' other case those edges would have no width.
		If cd.nCells > 1 And cd.Skewed Then
			m_CulvertObj.AddModelFace()
			ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
			With ModelFace
				.ModelLabel = "Footing_" & m_Side & "F2"
				Apron(1) = FLeftFooting(4)
				Apron(2) = FLeftFooting(3)
				Apron(3) = BLeftFooting(3)
				Apron(4) = BLeftFooting(4)
				Apron(5) = Apron(1)
				For i = 1 To 5
					Call NewModelPoint(ModelFace, Apron(i))
				Next i
				If m_Dir = -1 Then
					Call Reverse_Points(ModelFace)
				End If
			End With

			m_CulvertObj.AddModelFace()
			ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
			With ModelFace
				.ModelLabel = "Footing_" & m_Side & "S4"
				Apron(1) = FLeftFooting(1)
				Apron(2) = FLeftFooting(2)
				Apron(3) = BLeftFooting(2)
				Apron(4) = BLeftFooting(1)
				Apron(5) = Apron(1)
				For i = 1 To 5
					Call NewModelPoint(ModelFace, Apron(i))
				Next i
				If m_Dir = 1 Then
					Call Reverse_Points(ModelFace)
				End If
			End With
		End If

		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Footing_" & m_Side & "S1"
			Apron(1) = FLeftFooting(6)
			Apron(2) = FLeftFooting(5)
			Apron(3) = BLeftFooting(5)
			Apron(4) = BLeftFooting(6)
			Apron(5) = Apron(1)
			For i = 1 To 5
				Call NewModelPoint(ModelFace, Apron(i))
			Next i
			If m_Dir = -1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Footing_" & m_Side & "S2"
			Apron(1) = FLeftFooting(3)
			Apron(2) = FLeftFooting(2)
			Apron(3) = BLeftFooting(2)
			Apron(4) = BLeftFooting(3)
			Apron(5) = Apron(1)
			For i = 1 To 5
				Call NewModelPoint(ModelFace, Apron(i))
			Next i
			If m_Dir = -1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

	End Sub

#End Region

#Region "Headwall"

	''' <summary>
	''' Type strings must match exactly. For any other type no coordinate routine runs, and the last
	''' three writes use whatever the volume and reo fields already hold.
	''' </summary>
	Private Sub Get_Headwall()
		Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "Height", m_HeadHtFromInvert)
		Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "Width", cd.HeadWd)

		If cd.IsCulvertLarge = False Then
			Select Case cd.CulvertType
				Case "RCP"
					Get_Headwall_Coords_SmallPipes()
				Case "RCBC"
					Get_Headwall_Coords_SmallRCBC()
				Case "CSPl.P"
					Get_Headwall_Coords_SmallPipes()
			End Select
		Else
			Select Case cd.CulvertType
				Case "RCP"
					Get_Headwall_Coords_LargeCulverts()
				Case "RCBC"
					Get_Headwall_Coords_LargeCulverts()
				Case "CSPl.P"
					Get_Headwall_Coords_LargeCulverts()
			End Select
		End If

		Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "(U)Conc_Volume", m_HeadVol_UnReinforced)
		Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "(R)Conc_Volume", m_HeadVol_Reinforced)
		Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "TotalReoMass", m_HEADREO)
	End Sub

	''' <summary>
	''' Picks the face builder for pipe or box culverts by skew and cell count, then works out the
	''' headwall volume and adds a three-point EMB face from the back headwall points those builders
	''' set. The ModelFace each builder hands back is the top outline used for the area, so every
	''' builder reached here must assign it.
	''' </summary>
	Private Sub Get_Headwall_Coords_LargeCulverts()
		Dim TopWall As Double
		Dim topHtW1 As Double
		Dim BackTopWall As Double
		Dim botHt As Double
		Dim botHtW1 As Double
		Dim botHtW2 As Double
		Dim f1HeightFront As Double
		Dim f1HeightBack As Double
		Dim f2HeightFront As Double
		Dim f2HeightBack As Double
		Dim openingVol As Double
		Dim StartPosn As Short
		Dim LastPosn As Short
		Dim PosnInc As Short
		Dim Side As Double

		Dim n As Short
		Dim ModelFace As ModelFaceClass
		Dim EmbFace As ModelFaceClass
		Dim HW_TopHt As Double
		Dim TopOfWall As Point3
		Dim BotOfWall As Point3

		Dim xCoords() As Double
		Dim yCoords() As Double

		ModelFace = Nothing

		' Point 2 for all headwall models
		TopWall = m_HeadW1Face(2).Z
		topHtW1 = m_HeadW1Face(2).Z
		BackTopWall = m_HeadW2Face(2).Z
		botHt = m_HeadW1Face(3).Z
		botHtW1 = m_HeadW1Face(3).Z
		botHtW2 = m_HeadW2Face(3).Z

		' When slabs exist, the top height adds the slab thickness plus 0.01; for HeadHt 1.2 and
		' SlabThick 0.2 this gives 1.41.
		HW_TopHt = cd.HeadHt
		If cd.nSlabs > 0 Then
			HW_TopHt = HW_TopHt + 0.01 + cd.SlabThick
		End If
		' Side is HeadWd signed by side, and PosnInc sets the direction of the walk over the head
		' holes. With four left holes and m_Dir 1, the range runs 1 to 3 when skewed and 1 to 4
		' when square. With m_Dir -1 on the left it counts down from 4 to 2.
		If m_Side = "L" Then
			Side = cd.HeadWd
			If m_Dir = 1 Then
				StartPosn = 1
				LastPosn = m_CulvertObj.NoOfLeftHeadHoles - 1
				If cd.Skewed = False Then
					LastPosn += 1
				End If
				PosnInc = 1
			Else
				StartPosn = m_CulvertObj.NoOfLeftHeadHoles
				LastPosn = 2
				PosnInc = -1
			End If
		Else
			Side = -cd.HeadWd
			If m_Dir = 1 Then
				StartPosn = m_CulvertObj.NoOfRightHeadHoles
				LastPosn = 2
				If cd.Skewed = False Then
					LastPosn = 1
				End If
				PosnInc = -1
			Else
				StartPosn = 1
				LastPosn = m_CulvertObj.NoOfRightHeadHoles - 1
				PosnInc = 1
			End If
		End If

		' For pipes, the back points and front hole heights are worked out first, because the
		' skewed multi-cell builder takes those four heights.
		If cd.CulvertType = "RCP" Or cd.CulvertType = "CSPl.P" Then
			Call Get_Headwall_Coords_LargeSkewedMulti_RCP_BackPoints(Side)
			Call Get_Headwall_Coords_LargePipeFrontHoles(f1HeightFront, f1HeightBack, f2HeightFront, f2HeightBack)

			If cd.Skewed = False Then
				Call Get_Headwall_Coords_LargeSquare(TopWall, botHt, Side, HW_TopHt, ModelFace)
				' Openings are circles of diameter ExtWd through the wall thickness: ExtWd 1.2,
				' two cells and HeadWd 0.3 give pi × 0.36 × 2 × 0.3, about 0.679.
				openingVol = PI * ((cd.ExtWd / 2) ^ 2) * cd.nCells * cd.HeadWd
			Else
				If cd.nCells = 1 Then
					Call Get_Headwall_Coords_LargeSkewedSingle(TopWall, botHt, Side, ModelFace)
					openingVol = PI * ((cd.ExtWd / 2) ^ 2) * cd.HeadWd
				Else
					Call Get_Headwall_Coords_LargeSkewedMulti_RCP(topHtW1, BackTopWall, botHtW1, botHtW2, Side, HW_TopHt, f1HeightFront, f1HeightBack, f2HeightFront, f2HeightBack, ModelFace)
					openingVol = PI * ((cd.ExtWd / 2) ^ 2) * cd.HeadWd
					' Cells after the first are scaled by 1/m_CSA, so their opening volume grows
					' by that factor.
					openingVol += PI * ((cd.ExtWd / 2) ^ 2) / m_CSA * (cd.nCells - 1) * cd.HeadWd
				End If
			End If

			ReDim Preserve xCoords(0)
			ReDim Preserve yCoords(0)

			' The arrays grow by one slot per point and leave index 0 unused, so point n lands in
			' index n.
			For n = 1 To ModelFace.NoofModelPoints
				ReDim Preserve xCoords(UBound(xCoords) + 1)
				ReDim Preserve yCoords(UBound(yCoords) + 1)

				xCoords(UBound(xCoords)) = ModelFace(n).X
				yCoords(UBound(yCoords)) = ModelFace(n).Y
			Next n
			' Volume is the plan area of the top outline times the height from invert, less the
			' openings.
			m_HeadVol_UnReinforced = Polygon_Area(xCoords, yCoords) * m_HeadHtFromInvert
			m_HeadVol_UnReinforced -= openingVol
			ReDim Preserve xCoords(0)
			ReDim Preserve yCoords(0)
		ElseIf cd.CulvertType = "RCBC" Then
			If cd.Skewed = False Then
				Call Get_Headwall_Coords_LargeSquare(TopWall, botHt, Side, HW_TopHt, ModelFace)
				' TopOfWall and BotOfWall lie HeadWd beyond point 2 of the W1 and W2 faces, along
				' the square bearing here and along the culvert bearing for skewed walls. Together
				' with the top outline, they feed the RCBC volume routine.
				TopOfWall = LocatePoint(m_HeadW1Face(2), Side, m_SquareBearing)
				BotOfWall = LocatePoint(m_HeadW2Face(2), Side, m_SquareBearing)

				If cd.nCells > 1 Then
					Call Get_Headwall_Coords_RCBCLegGaps(StartPosn, LastPosn, PosnInc)
				End If
			Else
				If cd.nCells = 1 Then
					Call Get_Headwall_Coords_LargeSkewedSingle(TopWall, botHt, Side, ModelFace)
					TopOfWall = LocatePoint(m_HeadW1Face(2), Side, m_CulvertBearing)
					BotOfWall = LocatePoint(m_HeadW2Face(2), Side, m_CulvertBearing)
				Else
					Call Get_Headwall_Coords_LargeSkewedMulti(topHtW1, BackTopWall, botHtW1, botHtW2, Side, HW_TopHt, ModelFace)
					' The skewed multi-cell case extends the leg-gap range one step past LastPosn,
					' and the W1 end offset is scaled by 1/m_CSA.
					Call Get_Headwall_Coords_RCBCLegGaps(StartPosn, LastPosn + PosnInc, PosnInc)
					TopOfWall = LocatePoint(m_HeadW1Face(2), Side / m_CSA, m_CulvertBearing)
					BotOfWall = LocatePoint(m_HeadW2Face(2), Side, m_CulvertBearing)
				End If
			End If

			Call Get_Headwall_Volume_LargeRCBC(ModelFace, TopOfWall, BotOfWall)
		End If

		m_CulvertObj.AddModelFace()
		EmbFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With EmbFace
			.ModelLabel = "Head_" & m_Side & "EMB"
			NewModelPoint(EmbFace, m_BackHeadwallW1)
			NewModelPoint(EmbFace, m_BackHeadwallSwing)
			NewModelPoint(EmbFace, m_BackHeadwallW2)
		End With
	End Sub

	''' <summary>
	''' Builds a square headwall for large culverts: it finds the back corner on each wing, adds the
	''' S1 to S4, B2 and F2 faces, and returns the TOP outline in ct. The sign of HeadWidth carries
	''' the side, while TopHt and BotHt set the vertical extent. It also sets m_Construct(2) to (5),
	''' the back headwall points and m_IO(3) to (9).
	''' </summary>
	Private Sub Get_Headwall_Coords_LargeSquare(ByVal TopHt As Double, ByVal BotHt As Double, ByVal HeadWidth As Double, ByVal HeadHeight As Double, ByRef ct As ModelFaceClass)
		Dim Extra_B2 As Boolean
		Dim Extra_B5 As Boolean
		Dim rc As Boolean
		Dim HW_perp As Point3
		Dim OutSwingEnd_S1 As Point3
		Dim Temp As Point3
		Dim WngDec_S1 As Double
		Dim trueIntersectW1 As Boolean
		Dim trueIntersectW2 As Boolean
		Dim ModelFace As ModelFaceClass
		Dim wingRun As Double
		Dim w1EdgeBearing As Double


		' HW_perp marks the back of the wall, HeadWidth square off the W1 face base point; SideCap
		' pushes 0.4 further out on the same side for the construction line.
		HW_perp = LocatePoint(m_HeadW1Face(3), HeadWidth, m_SquareBearing)

		Dim SideCap As Double
		SideCap = 0.4 '.4 meters cap of borrowed excavation
		If HeadWidth < 0 Then
			SideCap = -0.4
		End If
		OutSwingEnd_S1 = LocatePoint(HW_perp, SideCap, m_SquareBearing)

		' Only the edge bearing from this call is kept, because the run length is replaced next.
		' Wingwall type 4 uses a flat 0.4; otherwise the run adds HeadHeight / WingSlope, so
		' HeadHeight 1.5 with WingSlope 1.5 gives 1.4.
		Call CalcDistAndAngle(m_HeadW1Face(2), m_HeadW1Face(1), wingRun, w1EdgeBearing)
		If cd.WingwallType = 4 Then
			wingRun = 0.4
		Else
			wingRun = 0.4 + (HeadHeight / cd.WingSlope)
		End If
		Temp = LocatePoint(m_HeadW1Face(1), wingRun, w1EdgeBearing)

		' m_Construct(2) is where the segment from the extended wing point to m_Construct(1) meets
		' the alignment-bearing line through the capped offset point; its level is zeroed.
		rc = LSLBIntersect(Temp, m_Construct(1), OutSwingEnd_S1, m_AlignmentBearing, m_Construct(2))
		m_Construct(2).Z = 0.0#

		'***************************************
		Extra_B2 = LSLBTrueIntersect(m_HeadW1Face(2), m_HeadW1Face(1), HW_perp, m_AlignmentBearing + m_RotateBy, m_BackHeadwallW1, trueIntersectW1)
		If trueIntersectW1 = True Then
			'b2 is parallel to or behind B3 (outside the excavation)
		Else
			Extra_B2 = LBLBIntersect(m_HeadW1Face(1), m_W1Bearing, HW_perp, m_AlignmentBearing, m_BackHeadwallW1)
		End If
		' A square headwall has a single back corner on the W1 side, so the swing point used by
		' the EMB face is that same corner.
		m_BackHeadwallSwing = m_BackHeadwallW1

		'S1W1
		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Head_" & m_Side & "S1"
			If trueIntersectW1 = True Then
				m_BackHeadwallW1.Z = TopHt
				NewModelPoint(ModelFace, m_BackHeadwallW1)
			Else
				NewModelPoint(ModelFace, m_HeadW1Face(1))
			End If

			NewModelPoint(ModelFace, m_HeadW1Face(2))
			NewModelPoint(ModelFace, m_HeadW1Face(3))

			If trueIntersectW1 = True Then
				Temp = m_BackHeadwallW1
			Else
				Temp = m_HeadW1Face(1)
			End If
			' Temp keeps this bottom corner for the S2 face below, which reuses it.
			Temp.Z = BotHt

			NewModelPoint(ModelFace, Temp)
			If trueIntersectW1 = True Then
				m_BackHeadwallW1.Z = TopHt
				NewModelPoint(ModelFace, m_BackHeadwallW1)
			Else
				NewModelPoint(ModelFace, m_HeadW1Face(1))
			End If

			If m_Dir = -1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		If trueIntersectW1 = True Then
			'B-value is 0 and W1 = W3
		Else
			'S2W1 (if B5 needs to be placed)
			m_CulvertObj.AddModelFace()
			ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
			With ModelFace
				.ModelLabel = "Head_" & m_Side & "S2"
				NewModelPoint(ModelFace, m_HeadW1Face(1))
				NewModelPoint(ModelFace, Temp)
				' m_BackHeadwallW1 is a shared field whose Z is changed in place, so each use sets
				' the level it needs first.
				m_BackHeadwallW1.Z = BotHt
				NewModelPoint(ModelFace, m_BackHeadwallW1)
				m_BackHeadwallW1.Z = TopHt
				NewModelPoint(ModelFace, m_BackHeadwallW1)
				NewModelPoint(ModelFace, m_HeadW1Face(1))
				If m_Dir = -1 Then
					Call Reverse_Points(ModelFace)
				End If
			End With
		End If

		HW_perp = LocatePoint(m_HeadW2Face(3), HeadWidth, m_SquareBearing)
		OutSwingEnd_S1 = LocatePoint(HW_perp, SideCap, m_SquareBearing)

		Dim w2EdgeBearing As Double

		Call CalcDistAndAngle(m_HeadW2Face(2), m_HeadW2Face(1), wingRun, w2EdgeBearing)
		If cd.WingwallType = 4 Then
			wingRun = 0.4
		Else
			wingRun = 0.4 + (HeadHeight / cd.WingSlope)
		End If
		Temp = LocatePoint(m_HeadW2Face(1), wingRun, w2EdgeBearing)
		rc = LSLBIntersect(Temp, m_Construct(5), OutSwingEnd_S1, m_AlignmentBearing, m_Construct(3))
		m_Construct(3).Z = 0.0#
		m_Construct(4) = m_Construct(5)

		'******JUST NEED BACK_PT CROSSING REGARDLESS OF BACKCORNER OR REGULAR CORNER
		' AND WILL BECOME UPPER BACK POINT OF HEADWALL2W4 (B2-W2)
		Extra_B5 = LSLBTrueIntersect(m_HeadW2Face(2), m_HeadW2Face(1), HW_perp, m_AlignmentBearing + PI - m_RotateBy, m_BackHeadwallW2, trueIntersectW2)
		If trueIntersectW2 = True Then
			'if wingwall is more perpendicular to head than W2
			'Grab B5 for location point of S4 headwall

			'Must be behind B3/b4
		Else
			Extra_B5 = LBLBIntersect(m_HeadW2Face(1), m_W2Bearing, HW_perp, m_AlignmentBearing, m_BackHeadwallW2)
		End If

		' The back face drops with the culvert slope across the wall width. Slope 0.02 and width
		' 0.3 give -0.006, so with TopHt 10 and HeadHeight 1.5 the back bottom sits at 8.506.
		WngDec_S1 = -m_CulvertSlope * HeadWidth


		'********************************************************************************
		'BACK
		'S3W2 (outer face)
		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Head_" & m_Side & "B2"
			m_BackHeadwallW1.Z = TopHt
			NewModelPoint(ModelFace, m_BackHeadwallW1) 'p2
			m_BackHeadwallW2.Z = TopHt
			NewModelPoint(ModelFace, m_BackHeadwallW2) 'p2
			m_BackHeadwallW2.Z = m_BackHeadwallW2.Z - HeadHeight - WngDec_S1
			NewModelPoint(ModelFace, m_BackHeadwallW2)  'p3
			m_BackHeadwallW1.Z = m_BackHeadwallW1.Z - HeadHeight - WngDec_S1
			NewModelPoint(ModelFace, m_BackHeadwallW1)  'p3
			m_BackHeadwallW1.Z = TopHt
			NewModelPoint(ModelFace, m_BackHeadwallW1)
			If m_Dir = 1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		If trueIntersectW2 = True Then
			'if wingwall is more perpendicular to head than W2
			'Grab B5 for location point of S4 headwall
			'Does not apply to parallel, b/c impossible for side S3 to be plotted
			'outside the corner
		Else
			'S4W2, go down to 8 points when sides S5-S6 are not plotted
			m_CulvertObj.AddModelFace()
			ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
			With ModelFace
				.ModelLabel = "Head_" & m_Side & "S3"
				m_BackHeadwallW2.Z = TopHt
				NewModelPoint(ModelFace, m_BackHeadwallW2)
				m_BackHeadwallW2.Z = BotHt
				NewModelPoint(ModelFace, m_BackHeadwallW2)
				Temp = m_HeadW2Face(1)
				Temp.Z = BotHt

				NewModelPoint(ModelFace, Temp)
				Temp.Z = TopHt
				NewModelPoint(ModelFace, Temp)
				m_BackHeadwallW2.Z = TopHt
				NewModelPoint(ModelFace, m_BackHeadwallW2)
				If m_Dir = -1 Then
					Call Reverse_Points(ModelFace)
				End If
			End With
		End If

		'********************************************************************************
		'W2 Wingwall
		'S4W2
		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Head_" & m_Side & "S4"
			If trueIntersectW2 = True Then
				' When trueIntersectW2 is False, Temp still holds the m_HeadW2Face(1) point from the S3
				' face above. That face must stay before this one, or S4 starts from a stale
				' point.
				Temp = m_BackHeadwallW2
			End If
			Temp.Z = TopHt
			NewModelPoint(ModelFace, Temp)
			Temp.Z = BotHt
			NewModelPoint(ModelFace, Temp)
			' The inner bottom corner is taken at W2 face point 3's own level, then raised to
			' TopHt for the next corner.
			Temp = m_HeadW2Face(3)
			NewModelPoint(ModelFace, Temp)
			Temp.Z = TopHt
			NewModelPoint(ModelFace, Temp)

			If trueIntersectW2 = True Then
				m_BackHeadwallW2.Z = TopHt
				NewModelPoint(ModelFace, m_BackHeadwallW2)
			Else
				NewModelPoint(ModelFace, m_HeadW2Face(1))
			End If

			If m_Dir = -1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		' F2 is the front face between point 2 of both wing faces, running from TopHt down by
		' HeadHeight.
		m_CulvertObj.AddModelFace()
		ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ModelFace
			.ModelLabel = "Head_" & m_Side & "F2"
			Temp = m_HeadW1Face(2)
			Temp.Z = TopHt
			NewModelPoint(ModelFace, Temp)	 'p1
			Temp = m_HeadW2Face(2)
			Temp.Z = TopHt
			NewModelPoint(ModelFace, Temp)	 'p2
			Temp.Z = Temp.Z - HeadHeight
			NewModelPoint(ModelFace, Temp)	   'p3
			Temp = m_HeadW1Face(2)
			Temp.Z = TopHt - HeadHeight
			NewModelPoint(ModelFace, Temp)	   'p4
			Temp.Z = TopHt
			NewModelPoint(ModelFace, Temp)	   'p4
			If m_Dir = -1 Then
				Call Reverse_Points(ModelFace)
			End If
		End With

		'****************************************************************
		'Top marker point
		m_CulvertObj.AddModelFace()
		' ct is handed back to the caller, which takes the plan area of these points as the wall's
		' outline.
		ct = Nothing
		ct = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
		With ct
			.ModelLabel = "Head_" & m_Side & "TOP"
			NewModelPoint(ct, m_HeadW1Face(2))

			'p27 and 28 extensions ( not currently created )
			If cd.WingwallType = 4 Then
				wingRun = 0
			Else
				wingRun = ((HeadHeight + WngDec_S1) / cd.WingSlope)
			End If

			m_IO(3) = LocatePoint(m_HeadW1Face(1), wingRun, w1EdgeBearing)
			' The m_IO markers sit HeadHt plus the slope drop below TopHt, and marker 6 repeats
			' marker 5 at the single back corner.
			m_IO(3).Z = TopHt - cd.HeadHt - WngDec_S1
			m_IO(4) = m_HeadW1Face(1)
			m_IO(4).Z = TopHt - cd.HeadHt - WngDec_S1

			' W1 face point 1 is a corner of the outline only when the extra S2 face exists; the
			' same holds for W2 face point 1 and the S3 face.
			If trueIntersectW1 = False Then
				NewModelPoint(ct, m_HeadW1Face(1))
			End If

			Temp = m_BackHeadwallW1
			Temp.Z = TopHt
			NewModelPoint(ct, Temp)

			m_IO(5) = m_BackHeadwallW1
			m_IO(5).Z = TopHt - cd.HeadHt - WngDec_S1

			m_IO(6) = m_IO(5)

			Temp = m_BackHeadwallW2
			Temp.Z = TopHt
			NewModelPoint(ct, Temp)

			m_IO(7) = m_BackHeadwallW2
			m_IO(7).Z = TopHt - cd.HeadHt - WngDec_S1
			m_IO(8) = m_HeadW2Face(1)
			m_IO(8).Z = TopHt - cd.HeadHt - WngDec_S1
			m_IO(9) = LocatePoint(m_HeadW2Face(1), wingRun, w2EdgeBearing)
			m_IO(9).Z = TopHt - cd.HeadHt - WngDec_S1

			If trueIntersectW2 = False Then
				Temp = m_HeadW2Face(1)
				Temp.Z = TopHt
				NewModelPoint(ct, Temp)
			End If

			Temp = m_HeadW2Face(2)
			Temp.Z = TopHt
			NewModelPoint(ct, Temp)

			' Repeating the first point closes the outline.
			Temp = m_HeadW1Face(2)
			Temp.Z = TopHt
			NewModelPoint(ct, Temp)

			If m_Dir = -1 Then
				Call Reverse_Points(ct)
			End If
		End With

	End Sub

#End Region

End Module
