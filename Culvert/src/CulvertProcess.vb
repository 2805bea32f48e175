' Builds a culvert's long-section drawing, unit schedule and 3D model faces from its design data,
' with GetCulvert as the only entry point. The culvert is split into up to three sections: a left
' extension, the main or existing barrel, and a right extension. Each section is rounded to
' buildable units, given headwall points and drawn, and its headwalls trim the design and subgrade
' profiles. The local results are then turned into world coordinates around the master point, and
' faces are added for each cell. The steps share module fields (the cached culvert objects, the
' direction cosines m_CSA and m_SSA, end and invert points), so they must run in GetCulvert's
' order.
#Region "Imports"

Imports System.Math
Imports TMR.Win.Drawing
Imports CulvertLibrary
Imports CulvertLibrary.Point3
Imports CulvertLibrary.Geometry

#End Region

Module CulvertProcess
    ''' <summary>
    ''' Invert, culvert-top and headwall points for the section being processed, in the long-section
    ''' plane: X is the offset along the culvert and Z the level. Each section GetCulvert handles
    ''' overwrites them. MakeCulvertCrossSection or MakeExistingCulvert reads them straight
    ''' afterwards.
    ''' </summary>
    Dim m_LeftInvertPoint As Point3, m_RightInvertPoint As Point3, m_LeftTopCulvert As Point3, m_RightTopCulvert As Point3
    Dim m_LeftHeadWall As Point3, m_RightHeadWall As Point3, m_BackLeftHeadWall As Point3, m_BackRightHeadWall As Point3
    ''' <summary>
    ''' m_CSA and m_SSA are the cosine and sine of the barrel grade (run and rise per unit of sloped
    ''' length). Adding d·m_CSA to X and d·m_SSA to Z moves d along the barrel. Using (−m_SSA,
    ''' m_CSA) instead moves d square to it, and heights such as IntHt are applied that way
    ''' throughout.
    ''' </summary>
    Dim m_CSA As Double, m_SSA As Double, m_AlignmentBearing As Double
    ''' <summary>
    ''' Unit-rounded left and right ends of sections 1 to 3, indexed by section number; element 0 is
    ''' never written. GetActualEndPoints fills them. The cell-origin routines later read section
    ''' 2's entries to place origins on an existing barrel.
    ''' </summary>
    Dim m_leftActualPoint(3) As Point3, m_rightActualPoint(3) As Point3
    ''' <summary>
    ''' Plan origin for world coordinates: each long-section offset X is laid out from this point
    ''' along the culvert angle.
    ''' </summary>
    Dim m_MasterPoint As Point3
    ''' <summary>
    ''' Invert points on the existing barrel, offset by the skew. Only the RCBC and RCBC_PRECAST
    ''' branches set them, and only RCBC culverts read them when world coordinates are built.
    ''' </summary>
    Dim m_LeftExistingInvertUnderHead As Point3, m_RightExistingInvertUnderHead As Point3
    ''' <summary>
    ''' Tops of the base-slab wing and swing corners, filled by SaveBasePoints for box cells. The
    ''' p_BaseTop group is for the new work and the p_BaseExistTop group for the existing barrel
    ''' when extending; they are public so code outside this module can read them.
    ''' </summary>
    Public p_BaseTopLW1 As Point3, p_BaseTopLSwing As Point3, p_BaseTopLW2 As Point3, p_BaseTopRW1 As Point3
    Public p_BaseTopRSwing As Point3, p_BaseTopRW2 As Point3
    Public p_BaseExistTopLW1 As Point3, p_BaseExistTopLSwing As Point3, p_BaseExistTopLW2 As Point3, p_BaseExistTopRW1 As Point3
    Public p_BaseExistTopRSwing As Point3, p_BaseExistTopRW2 As Point3

#Region "  Main Process -- GetCulvert "

    ''' <summary>
    ''' Cached by SetParameters at the start of every GetCulvert call: the culvert, its surface
    ''' cross-section (which may be Nothing), and the culvert's data and schedule objects. The
    ''' helpers read these fields instead of taking them as parameters.
    ''' </summary>
    Dim CulvertObj As CulvertClass, XSectObj As XSectionClass, cd As CulvertDataClass, cs As CulvertScheduleClass
    ''' <summary>
    ''' m_CulvertSlope is rise over run and m_VertAng is its arctangent. The bearing and angle
    ''' fields are set by SetBearings just before world coordinates are computed, so they are only
    ''' valid from that point on.
    ''' </summary>
    Private m_CulvertSlope As Double, m_VertAng As Double, m_CulvertBearing As Double, m_SkewHeadBearing As Double, m_AlignmentAngle As Double, m_CulvertAngle As Double

    ''' <summary>
    ''' Drives the whole build. Section 1 is the left extension, 2 the main barrel (or the existing
    ''' one when extending) and 3 the right extension; a section with zero input length is skipped.
    ''' Within a section the steps run in a fixed order: length rounding, end points, inverts under
    ''' the headwalls, headwall points, then drawing, and each step reads the one before. A runtime
    ''' error jumps to the handler, which returns before surfaces are trimmed or model coordinates
    ''' are built.
    ''' </summary>
    Sub GetCulvert(ByRef culvertObjIn As CulvertClass, ByRef alignmentBearing As Double, ByRef masterPoint As Point3, ByRef xSectObjin As XSectionClass)
        Dim inputLength(3) As Double, leftInputPoint(3) As Point3
        Dim unitQuantity(3) As Short, actualLength(3) As Double, leftEndFixed(3) As Boolean, rightEndFixed(3) As Boolean, rightInputPoint(3) As Point3
        Dim leftSeg As Short, leftPtInter As Point3, rightSeg As Short, rightPtInter As Point3
        Dim leftSegSub As Short, leftPtInterSub As Point3, rightSegSub As Short, rightPtInterSub As Point3
        Dim newLeftSeg As Short, newLeftPtInter As Point3, newLeftSegSub As Short, newLeftPtInterSub As Point3
        Dim leftInvertUnderHead As Point3, rightInvertUnderHead As Point3, leftSectionExists As Boolean, rightSectionExists As Boolean
        Dim leftHeadReq As Boolean, rightHeadReq As Boolean, firstLeftSeg As Boolean, firstRightSeg As Boolean
        Dim i As Short
        Trace.WriteLine("Enter GetCulvert")

        On Error GoTo handler
        ' Must come first, because every helper below reads the cached objects and the zeroed
        ' schedule lengths from module fields.
        Call SetParameters(culvertObjIn, alignmentBearing, masterPoint, xSectObjin)
        ' Both ends of every section start free; the parameter routines then mark the ends that
        ' are held.
        For i = 1 To 3
            leftEndFixed(i) = False : rightEndFixed(i) = False
        Next i
        ' firstLeftSeg and firstRightSeg tell MakeCulvertCrossSection which section forms the
        ' outer left or right end of the culvert, where skew marks are drawn. leftSectionExists
        ' records whether a left extension was built, so MakeExistingCulvert keeps that
        ' extension's headwall.
        firstLeftSeg = False : leftSectionExists = False : firstRightSeg = False
        ' In extension mode the existing barrel becomes section 2 with both ends fixed, and the
        ' extension lengths come from how far the new end points lie past it. For a new culvert
        ' only section 2 has a length.
        If cd.AddToCulvert Then
            Call GetExtendedCulvertParameters(inputLength, leftInputPoint, leftEndFixed, rightInputPoint, rightEndFixed)
            If XSectObj IsNot Nothing Then
                ' Seeds the trim results with the full extent of both profiles, so TrimSurface has
                ' values to work with even if no section trims a side.
                Call GetProfileStarts(leftSeg, leftPtInter, rightSeg, rightPtInter, leftSegSub, leftPtInterSub, rightSegSub, rightPtInterSub)
            End If
        Else
            Call GetNewCulvertParameters(inputLength, leftInputPoint, leftEndFixed, rightInputPoint, rightEndFixed)
        End If
        For i = 1 To 3
            actualLength(i) = 0.0
            ' A zero or negative input length leaves actualLength at 0; the section gets no
            ' schedule entry and is not drawn.
            If inputLength(i) > 0 Then
                ' Rounds the requested length up to a buildable one and adds this section's unit
                ' counts to the schedule totals.
                Call GetSectionLength(i, inputLength(i), actualLength(i), unitQuantity)
                Trace.WriteLine("leftInputPoint2.x=" & leftInputPoint(2).X)
                Trace.WriteLine("leftInputpoint3.x" & leftInputPoint(3).X)
                ' Places the section's actual ends, pushing the free end or ends outward by the
                ' rounding excess.
                Call GetActualEndPoints(i, inputLength(i), actualLength(i), leftEndFixed(i), leftInputPoint(i), rightEndFixed(i), rightInputPoint(i))
                ' Chooses how the inverts under the headwalls are found. Outer extension ends get
                ' a skew offset for their headwall, while joints with the existing barrel keep the
                ' bare end point. For section 2 the choice depends on extension mode and on
                ' whether a left extension was built.
                If i = 1 Then
                    Call GetLeftExtension(leftInvertUnderHead, rightInvertUnderHead)
                Else
                    If i = 2 Then
                        If inputLength(1) > 0.0 Then
                            Call GetExistingSection(leftInvertUnderHead, rightInvertUnderHead)

                        Else
                            If cd.AddToCulvert Then
                                Call GetExistingSectionOnlyRight(leftInvertUnderHead, rightInvertUnderHead)
                            Else
                                Call GetNewSection(leftInvertUnderHead, rightInvertUnderHead)
                            End If
                        End If
                    Else
                        If i = 3 Then

                            Call GetRightExtension(leftInvertUnderHead, rightInvertUnderHead)
                        End If
                    End If
                End If
                ' The culvert-top and headwall-base points are derived from the invert points
                ' chosen just above, so this call must follow that branch.
                Call GetHeadwallPoints(leftInvertUnderHead, rightInvertUnderHead)
                ' Per-section schedule lengths; SetCulvertLength adds them together after the
                ' loop.
                If i = 1 Then
                    cs.ActualLength_Left = actualLength(1)
                    leftHeadReq = True : rightHeadReq = False : firstLeftSeg = True : leftSectionExists = True

                ElseIf i = 2 Then
                    ' In extension mode section 2 is the existing barrel, so its length is also
                    ' kept separately as the existing length.
                    cs.ActualLength = actualLength(2)
                    If cd.AddToCulvert Then
                        cs.ActualLength_Existing = actualLength(2)

                    End If
                    leftHeadReq = True
                    rightHeadReq = True
                    ' Toggles the left-end flag for the main section. With no left extension the
                    ' flag was False and becomes True, so the main section is drawn as the left
                    ' end. After a left extension it was True and becomes False.
                    If firstLeftSeg = False Then
                        firstLeftSeg = True
                    Else
                        firstLeftSeg = False
                    End If
                    ' With no right extension the main section also forms the right end.
                    If inputLength(3) <= 0.0 Then firstRightSeg = True
                Else
                    cs.ActualLength_Right = actualLength(3)
                    leftHeadReq = False : rightHeadReq = True : firstRightSeg = True
                End If
                ' In extension mode the existing barrel is only outlined with dotted lines. New
                ' sections are drawn in full and may trim the profiles.
                If cd.AddToCulvert And i = 2 Then
                    MakeExistingCulvert(leftSectionExists)
                Else
                    ' The left trim result is written to separate variables and copied back only
                    ' for sections 1 and 2, so drawing the right extension cannot replace it. The
                    ' right trim is written directly, so the last section drawn decides it.
                    MakeCulvertCrossSection(m_leftActualPoint(i), m_rightActualPoint(i), leftInvertUnderHead, rightInvertUnderHead, i, leftHeadReq, rightHeadReq, firstLeftSeg, firstRightSeg, unitQuantity, newLeftSeg, newLeftPtInter, rightSeg, rightPtInter, newLeftSegSub, newLeftPtInterSub, rightSegSub, rightPtInterSub)
                    If i = 1 Or i = 2 Then
                        leftSeg = newLeftSeg
                        leftPtInter = newLeftPtInter
                        leftSegSub = newLeftSegSub
                        leftPtInterSub = newLeftPtInterSub
                    End If
                End If
                ' Trace output only; it reports the section index and the right-end positions
                ' reached so far.
                Trace.WriteLine("i=" & i)
                Trace.WriteLine("RightInvertPoint.x=" & CulvertObj.RightInvertPoint.X)
                Trace.WriteLine("m_rightActualPoint=" & m_rightActualPoint(i).X)
            End If
        Next i
        ' After the loop: total length first, then surface trimming, then world coordinates. Each
        ' relies on the state the loop left behind.
        Call SetCulvertLength()
        Call TrimSurface(leftSeg, leftPtInter, rightSeg, rightPtInter, leftSegSub, leftPtInterSub, rightSegSub, rightPtInterSub)
        Call GetCulvertCoordinates()
        Exit Sub

' Reports the error number and description in a message box. Lines, schedule values and points set
' before the failure stay as they were.
handler:
        Call MsgBox(" Error Number: " & Err.Number & vbCr & " Description: " & Err.Description, , "Error making culvert")
        Trace.WriteLine("nasty chainage=" & cd.Chainage)
    End Sub
    ''' <summary>
    ''' Adds the left and right extension lengths to cs.ActualLength, which held only section 2, and
    ''' copies the total back to the data object. Example: sections of 2.44, 9.76 and 0 give 12.20.
    ''' Unless the user supplied length and slope, the computed grade is written back as the input
    ''' slope. It is negated when the right end is fixed, matching how GetNewCulvertParameters reads
    ''' a right-fixed slope.
    ''' </summary>
    Private Sub SetCulvertLength()
        Trace.WriteLine("Enter SetCulvertLength")
        cs.ActualLength = cs.ActualLength + cs.ActualLength_Left + cs.ActualLength_Right
        cd.CulvertLength = cs.ActualLength
        cd.InputCulvertLength = cd.CulvertLength
        If cd.UseLengthAndSlope Then
        Else
            If cd.RightEndFixed Then
                cd.InputCulvertSlope = -m_CulvertSlope
            Else
                cd.InputCulvertSlope = m_CulvertSlope
            End If
        End If

    End Sub
    ''' <summary>
    ''' Section 1. The outer left end gets a headwall, so its invert is offset by
    ''' GetLeftInvertUnderHeadwall, which also sets the drawn left invert point. The right end is
    ''' the joint with the existing barrel and uses the bare actual point. Only X and Z are written.
    ''' </summary>
    Private Sub GetLeftExtension(ByRef leftInvertUnderHead As Point3, ByRef rightInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetLeftExtension")
        Call GetLeftInvertUnderHeadwall(1, leftInvertUnderHead)
        rightInvertUnderHead.X = m_rightActualPoint(1).X
        rightInvertUnderHead.Z = m_rightActualPoint(1).Z
        m_RightInvertPoint.X = rightInvertUnderHead.X
        m_RightInvertPoint.Z = rightInvertUnderHead.Z

    End Sub
    ''' <summary>
    ''' Section 2 of a new culvert. Both ends are outer ends, so both inverts are offset for their
    ''' headwalls. The culvert object's invert and under-headwall points are then published for
    ''' GetCulvertCoordinates and for any later extension run.
    ''' </summary>
    Private Sub GetNewSection(ByRef leftInvertUnderHead As Point3, ByRef rightInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetNewSection")

        Call GetLeftInvertUnderHeadwall(2, leftInvertUnderHead)
        CulvertObj.LeftInvertUnderHeadWall.X = leftInvertUnderHead.X
        CulvertObj.LeftInvertUnderHeadWall.Z = leftInvertUnderHead.Z
        CulvertObj.LeftInvertPoint.X = m_leftActualPoint(2).X
        CulvertObj.LeftInvertPoint.Z = m_leftActualPoint(2).Z
        ' For box types the existing-barrel invert is always offset along the barrel by tan(skew)
        ' times half the width less one leg thickness. Example: SkewAngle 0.5 rad, ExtWd 2.0 and
        ' LegThick 0.2 give tan(0.5)·0.8 ≈ 0.437 along (m_CSA, m_SSA).
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_LeftExistingInvertUnderHead.X = m_leftActualPoint(2).X + m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            m_LeftExistingInvertUnderHead.Z = m_leftActualPoint(2).Z + m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)

        End If

        ' The right end of a new culvert is offset back along the barrel in the same way, and the
        ' result is published on the culvert object.
        Call GetRightInvertUnderHeadwall(2, rightInvertUnderHead)
        CulvertObj.RightInvertUnderHeadWall.X = rightInvertUnderHead.X
        CulvertObj.RightInvertUnderHeadWall.Z = rightInvertUnderHead.Z
        CulvertObj.RightInvertPoint.X = m_rightActualPoint(2).X
        CulvertObj.RightInvertPoint.Z = m_rightActualPoint(2).Z
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_RightExistingInvertUnderHead.X = m_rightActualPoint(2).X - m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            m_RightExistingInvertUnderHead.Z = m_rightActualPoint(2).Z - m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
        End If
    End Sub
    ''' <summary>
    ''' Section 2 in extension mode when a left extension exists. The object's left invert under the
    ''' headwall takes the section 1 value still held in leftInvertUnderHead. Its left invert point
    ''' is section 1's outer end, so the object describes the whole extended culvert. Both local
    ''' inverts then move to section 2's bare actual ends, with no headwall offset at either end.
    ''' </summary>
    Private Sub GetExistingSection(ByRef leftInvertUnderHead As Point3, ByRef rightInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetExistingSection")
        ' Must read leftInvertUnderHead before it is overwritten below. Reversing the two steps
        ' would publish section 2's end instead of the extension's headwall invert.
        CulvertObj.LeftInvertUnderHeadWall.X = leftInvertUnderHead.X
        CulvertObj.LeftInvertUnderHeadWall.Z = leftInvertUnderHead.Z
        CulvertObj.LeftInvertPoint.X = m_leftActualPoint(1).X
        CulvertObj.LeftInvertPoint.Z = m_leftActualPoint(1).Z
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_LeftExistingInvertUnderHead.X = m_leftActualPoint(2).X + m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            m_LeftExistingInvertUnderHead.Z = m_leftActualPoint(2).Z + m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
        End If
        ' From here the drawing points are section 2's bare ends, ready for the dotted outline of
        ' the existing barrel.
        leftInvertUnderHead.X = m_leftActualPoint(2).X
        leftInvertUnderHead.Z = m_leftActualPoint(2).Z
        m_LeftInvertPoint.X = leftInvertUnderHead.X
        m_LeftInvertPoint.Z = leftInvertUnderHead.Z
        rightInvertUnderHead.X = m_rightActualPoint(2).X
        rightInvertUnderHead.Z = m_rightActualPoint(2).Z
        m_RightInvertPoint.X = rightInvertUnderHead.X
        m_RightInvertPoint.Z = rightInvertUnderHead.Z
        ' The right end is published as section 2's bare end; a right extension processed
        ' afterwards replaces it.
        CulvertObj.RightInvertUnderHeadWall.X = rightInvertUnderHead.X
        CulvertObj.RightInvertUnderHeadWall.Z = rightInvertUnderHead.Z
        CulvertObj.RightInvertPoint.X = m_rightActualPoint(2).X
        CulvertObj.RightInvertPoint.Z = m_rightActualPoint(2).Z
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_RightExistingInvertUnderHead.X = m_rightActualPoint(2).X - m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            m_RightExistingInvertUnderHead.Z = m_rightActualPoint(2).Z - m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
        End If
    End Sub
    ''' <summary>
    ''' Section 2 in extension mode when there is no left extension. Both ends use section 2's bare
    ''' actual points, and both are published as the culvert object's left and right inverts.
    ''' </summary>
    Private Sub GetExistingSectionOnlyRight(ByRef leftInvertUnderHead As Point3, ByRef rightInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetExistingSectionOnlyRight")
        leftInvertUnderHead.X = m_leftActualPoint(2).X
        leftInvertUnderHead.Z = m_leftActualPoint(2).Z
        m_LeftInvertPoint.X = leftInvertUnderHead.X
        m_LeftInvertPoint.Z = leftInvertUnderHead.Z
        CulvertObj.LeftInvertUnderHeadWall.X = leftInvertUnderHead.X
        CulvertObj.LeftInvertUnderHeadWall.Z = leftInvertUnderHead.Z
        CulvertObj.LeftInvertPoint.X = m_leftActualPoint(2).X
        CulvertObj.LeftInvertPoint.Z = m_leftActualPoint(2).Z
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_LeftExistingInvertUnderHead.X = m_leftActualPoint(2).X + m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            m_LeftExistingInvertUnderHead.Z = m_leftActualPoint(2).Z + m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
        End If

        rightInvertUnderHead.X = m_rightActualPoint(2).X
        rightInvertUnderHead.Z = m_rightActualPoint(2).Z
        m_RightInvertPoint.X = rightInvertUnderHead.X
        m_RightInvertPoint.Z = rightInvertUnderHead.Z
        CulvertObj.RightInvertUnderHeadWall.X = rightInvertUnderHead.X
        CulvertObj.RightInvertUnderHeadWall.Z = rightInvertUnderHead.Z
        CulvertObj.RightInvertPoint.X = m_rightActualPoint(2).X
        CulvertObj.RightInvertPoint.Z = m_rightActualPoint(2).Z
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_RightExistingInvertUnderHead.X = m_rightActualPoint(2).X - m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            m_RightExistingInvertUnderHead.Z = m_rightActualPoint(2).Z - m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
        End If
    End Sub
    ''' <summary>
    ''' Section 3. The left end is the joint with the existing barrel and keeps the bare point. The
    ''' outer right end is offset for its headwall and published on the culvert object. For box
    ''' types, the existing-barrel invert is still derived from section 2's right end.
    ''' </summary>
    Private Sub GetRightExtension(ByRef leftInvertUnderHead As Point3, ByRef rightInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetRightExtension")
        leftInvertUnderHead.X = m_leftActualPoint(3).X
        leftInvertUnderHead.Z = m_leftActualPoint(3).Z
        m_LeftInvertPoint.X = leftInvertUnderHead.X
        m_LeftInvertPoint.Z = leftInvertUnderHead.Z

        Call GetRightInvertUnderHeadwall(3, rightInvertUnderHead)
        CulvertObj.RightInvertUnderHeadWall.X = rightInvertUnderHead.X
        CulvertObj.RightInvertUnderHeadWall.Z = rightInvertUnderHead.Z
        CulvertObj.RightInvertPoint.X = m_rightActualPoint(3).X
        CulvertObj.RightInvertPoint.Z = m_rightActualPoint(3).Z
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_RightExistingInvertUnderHead.X = m_rightActualPoint(2).X - m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            m_RightExistingInvertUnderHead.Z = m_rightActualPoint(2).Z - m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
        End If
    End Sub
    ''' <summary>
    ''' Caches the inputs in module fields and zeroes the four schedule lengths, so a rerun starts
    ''' from nothing. For each of cd's unit types, one type is appended to the schedule with its
    ''' length copied and its count zeroed. This keeps the schedule's indices 1..nUnitTypes aligned
    ''' with cd's.
    ''' </summary>
    Private Sub SetParameters(ByRef culvertObjIn As CulvertClass, ByVal alignmentBearing As Double, ByRef masterPoint As Point3, ByRef XSectObjIn As XSectionClass)
        Trace.WriteLine("Enter SetParameters")
        cd = culvertObjIn.CulvertData
        cs = culvertObjIn.CulvertSchedule
        CulvertObj = culvertObjIn
        XSectObj = XSectObjIn
        m_MasterPoint = masterPoint
        m_AlignmentBearing = alignmentBearing
        cs.ActualLength = 0.0
        cs.ActualLength_Left = 0.0
        cs.ActualLength_Right = 0.0
        cs.ActualLength_Existing = 0.0
        Dim i As Short
        For i = 1 To cd.nUnitTypes
            cs.AddUnitType()
            cs.unitLength(i) = cd.UnitLength(i)
            cs.unitQuantity(i) = 0
        Next i
    End Sub
    ''' <summary>
    ''' Sets up the single section of a new culvert. When length and slope are given, the free end
    ''' is computed from the fixed one. In every case the grade and direction cosines come from the
    ''' two end points. Example: left end fixed at (0, 100), length 10 and slope 0.02 give an angle
    ''' of ≈ 0.019997 rad and a right end of ≈ (9.998, 100.19996).
    ''' </summary>
    Private Sub GetNewCulvertParameters(ByRef inputLength() As Double, ByRef leftInputPoint() As Point3, ByRef leftEndFixed() As Boolean, ByRef rightInputPoint() As Point3, ByRef rightEndFixed() As Boolean)
        Trace.WriteLine("Enter GetNewCulvertParameters")

        inputLength(1) = 0.0
        If cd.UseLengthAndSlope Then
            If cd.LeftEndFixed Then

                m_VertAng = Math.Atan(cd.InputCulvertSlope)
                cd.RightEndPoint.X = cd.LeftEndPoint.X + cd.InputCulvertLength * Math.Cos(m_VertAng)
                cd.RightEndPoint.Z = cd.LeftEndPoint.Z + cd.InputCulvertLength * Math.Sin(m_VertAng)
            Else
                ' With the right end fixed, the slope is negated before the arctangent and the
                ' left end is found by subtracting. The stored slope is therefore read as seen
                ' from the right end.
                m_VertAng = Math.Atan(-cd.InputCulvertSlope)
                cd.LeftEndPoint.X = cd.RightEndPoint.X - cd.InputCulvertLength * Math.Cos(m_VertAng)
                cd.LeftEndPoint.Z = cd.RightEndPoint.Z - cd.InputCulvertLength * Math.Sin(m_VertAng)
            End If

        End If
        ' Straight sloped length between the two ends; it becomes section 2's requested length.
        inputLength(2) = Math.Sqrt((cd.RightEndPoint.X - cd.LeftEndPoint.X) ^ 2.0 + (cd.RightEndPoint.Z - cd.LeftEndPoint.Z) ^ 2.0)
        inputLength(3) = 0.0
        ' A barrel whose run is under 1 mm would divide by zero below. It is treated as flat with
        ' a 2 mm length, and its end X values are pushed 1 mm apart each way.
        If System.Math.Abs(cd.RightEndPoint.X - cd.LeftEndPoint.X) < 0.001 Then
            m_CulvertSlope = 0.0
            m_CSA = 1.0 : m_SSA = 0.0
            inputLength(2) = 0.002
            cd.LeftEndPoint.X = cd.LeftEndPoint.X - 0.001 : cd.RightEndPoint.X = cd.RightEndPoint.X + 0.001
        Else
            ' Otherwise the slope is rise over run, and the cosines are run and rise over the
            ' sloped length. Example: ends (0, 100) and (10, 100.2) give slope 0.02, length ≈
            ' 10.002, m_CSA ≈ 0.9998 and m_SSA ≈ 0.019996.
            m_CulvertSlope = (cd.RightEndPoint.Z - cd.LeftEndPoint.Z) / (cd.RightEndPoint.X - cd.LeftEndPoint.X)
            m_CSA = (cd.RightEndPoint.X - cd.LeftEndPoint.X) / inputLength(2) : m_SSA = (cd.RightEndPoint.Z - cd.LeftEndPoint.Z) / inputLength(2)
        End If
        m_VertAng = Math.Atan(m_CulvertSlope)
        leftInputPoint(2).X = cd.LeftEndPoint.X : leftInputPoint(2).Z = cd.LeftEndPoint.Z
        rightInputPoint(2).X = cd.RightEndPoint.X : rightInputPoint(2).Z = cd.RightEndPoint.Z
        If cd.LeftEndFixed Then leftEndFixed(2) = True
        If cd.RightEndFixed Then rightEndFixed(2) = True
        ' Stores the culvert object's invert points, as they stand before this run replaces them,
        ' as the existing ends a later extension run starts from.
        cd.LeftExistingEnd.X = CulvertObj.LeftInvertPoint.X : cd.LeftExistingEnd.Z = CulvertObj.LeftInvertPoint.Z
        cd.RightExistingEnd.X = CulvertObj.RightInvertPoint.X : cd.RightExistingEnd.Z = CulvertObj.RightInvertPoint.Z
    End Sub

    ''' <summary>
    ''' Sets up all three sections for an extension. Section 2 is the existing barrel between the
    ''' stored existing ends, fixed at both ends, and its grade sets the slope and direction
    ''' cosines. An extension is used on a side only when the user's end point lies past the
    ''' existing end in X. Its length is the straight distance to that point, and the end point is
    ''' then moved onto the line of the existing barrel at that distance.
    ''' </summary>
    Private Sub GetExtendedCulvertParameters(ByRef inputLength() As Double, ByRef leftInputPoint() As Point3, ByRef leftEndFixed() As Boolean, ByRef rightInputPoint() As Point3, ByRef rightEndFixed() As Boolean)
        Trace.WriteLine("Enter GetExtendedCulvertParameters")
        inputLength(2) = Math.Sqrt((cd.RightExistingEnd.X - cd.LeftExistingEnd.X) ^ 2.0 + (cd.RightExistingEnd.Z - cd.LeftExistingEnd.Z) ^ 2.0)
        ' Same guard as for a new culvert: an existing barrel with under 1 mm of run is made flat
        ' and 2 mm long so the divisions below stay finite.
        If System.Math.Abs(cd.RightExistingEnd.X - cd.LeftExistingEnd.X) < 0.001 Then
            m_CulvertSlope = 0.0
            m_CSA = 1.0 : m_SSA = 0.0
            inputLength(2) = 0.002
            cd.LeftExistingEnd.X = cd.LeftExistingEnd.X - 0.001 : cd.RightExistingEnd.X = cd.RightExistingEnd.X + 0.001
        Else
            m_CulvertSlope = (cd.RightExistingEnd.Z - cd.LeftExistingEnd.Z) / (cd.RightExistingEnd.X - cd.LeftExistingEnd.X)
            m_CSA = (cd.RightExistingEnd.X - cd.LeftExistingEnd.X) / inputLength(2) : m_SSA = (cd.RightExistingEnd.Z - cd.LeftExistingEnd.Z) / inputLength(2)
        End If
        m_VertAng = Math.Atan(m_CulvertSlope)

        leftInputPoint(2).X = cd.LeftExistingEnd.X : leftInputPoint(2).Z = cd.LeftExistingEnd.Z
        Trace.WriteLine("leftPoint2.x=" & leftInputPoint(2).X)
        rightInputPoint(2).X = cd.RightExistingEnd.X : rightInputPoint(2).Z = cd.RightExistingEnd.Z
        leftEndFixed(2) = True : rightEndFixed(2) = True
        ' Example: existing ends (0, 0) and (10, 0.1) with a user left end of (−2, −0.5) give
        ' inputLength(1) = √4.25 ≈ 2.0616. The left end becomes about (−2.0615, −0.0206), so the
        ' user's level is replaced by the extended grade.
        If cd.LeftExistingEnd.X > cd.LeftEndPoint.X Then
            inputLength(1) = Math.Sqrt((cd.LeftExistingEnd.X - cd.LeftEndPoint.X) ^ 2.0 + (cd.LeftExistingEnd.Z - cd.LeftEndPoint.Z) ^ 2.0)
            cd.LeftEndPoint.X = cd.LeftExistingEnd.X - ((cd.RightExistingEnd.X - cd.LeftExistingEnd.X) / inputLength(2)) * inputLength(1)
            cd.LeftEndPoint.Z = cd.LeftExistingEnd.Z - ((cd.RightExistingEnd.Z - cd.LeftExistingEnd.Z) / inputLength(2)) * inputLength(1)
        Else
            inputLength(1) = 0.0
        End If
        ' Section 1 runs from the free new left end to the fixed existing left end. These points
        ' are set even when no left extension exists, because GetCulvert skips a section whose
        ' length is 0.
        leftInputPoint(1).X = cd.LeftEndPoint.X
        Trace.WriteLine("leftInputPoint1.x=" & leftInputPoint(1).X)
        leftInputPoint(1).Z = cd.LeftEndPoint.Z
        rightInputPoint(1).X = cd.LeftExistingEnd.X : rightInputPoint(1).Z = cd.LeftExistingEnd.Z
        leftEndFixed(1) = False : rightEndFixed(1) = True
        ' Mirror of the left case: a right extension is used only when the user's right end lies
        ' past the existing right end in X. Section 3 runs from the fixed existing end to the free
        ' new end.
        If cd.RightExistingEnd.X < cd.RightEndPoint.X Then
            inputLength(3) = Math.Sqrt((cd.RightExistingEnd.X - cd.RightEndPoint.X) ^ 2.0 + (cd.RightExistingEnd.Z - cd.RightEndPoint.Z) ^ 2.0)
            cd.RightEndPoint.X = cd.RightExistingEnd.X + ((cd.RightExistingEnd.X - cd.LeftExistingEnd.X) / inputLength(2)) * inputLength(3)
            cd.RightEndPoint.Z = cd.RightExistingEnd.Z + ((cd.RightExistingEnd.Z - cd.LeftExistingEnd.Z) / inputLength(2)) * inputLength(3)
        Else
            inputLength(3) = 0.0
        End If
        leftInputPoint(3).X = cd.RightExistingEnd.X
        Trace.WriteLine("leftinputpoint3.x=" & leftInputPoint(3).X)
        leftInputPoint(3).Z = cd.RightExistingEnd.Z
        rightInputPoint(3).X = cd.RightEndPoint.X : rightInputPoint(3).Z = cd.RightEndPoint.Z
        leftEndFixed(3) = True : rightEndFixed(3) = False
    End Sub
    ''' <summary>
    ''' Defaults the trim results to the whole design and subgrade profiles: segment 1 and the first
    ''' point on the left, the last point index and the last point on the right. A profile with
    ''' fewer than two points leaves its outputs as they were.
    ''' </summary>
    Private Sub GetProfileStarts(ByRef leftSeg As Short, ByRef leftPtInter As Point3, ByRef rightSeg As Short, ByRef rightPtInter As Point3, ByRef leftSegSub As Short, ByRef leftPtInterSub As Point3, ByRef rightSegSub As Short, ByRef rightPtInterSub As Point3)

        If XSectObj.NoOfDesignPoints > 1 Then
            leftSeg = 1
            leftPtInter.X = XSectObj(1).X
            leftPtInter.Z = XSectObj(1).Z
            rightSeg = XSectObj.NoOfDesignPoints
            rightPtInter.X = XSectObj(XSectObj.NoOfDesignPoints).X
            rightPtInter.Z = XSectObj(XSectObj.NoOfDesignPoints).Z
        End If

        If XSectObj.NoOfSubgradePoints > 1 Then
            leftSegSub = 1
            leftPtInterSub.X = XSectObj.SubgradePoint(1).X
            leftPtInterSub.Z = XSectObj.SubgradePoint(1).Z
            rightSegSub = XSectObj.NoOfSubgradePoints
            rightPtInterSub.X = XSectObj.SubgradePoint(XSectObj.NoOfSubgradePoints).X
            rightPtInterSub.Z = XSectObj.SubgradePoint(XSectObj.NoOfSubgradePoints).Z
        End If

    End Sub

#End Region

#Region "GetCrossSectionCoordinates"

    ''' <summary>
    ''' Turns a requested section length into a buildable one. The existing barrel keeps its length
    ''' exactly. Precast pipe and box types use GetActualCulvertLength, and their unit counts are
    ''' added to the schedule totals across sections. Corrugated types are rounded up to a multiple
    ''' of 0.15. Any other type leaves actualLength as the caller set it.
    ''' </summary>
    Private Sub GetSectionLength(ByVal sectionNo As Short, ByRef inputLength As Double, ByRef actualLength As Double, ByRef unitQuantity() As Short)
        Dim i As Short
        Dim numpipes As Integer
        Trace.WriteLine("Enter GetSectionLength")
        If sectionNo = 2 And cd.AddToCulvert Then
            actualLength = inputLength
        Else
            Select Case cd.CulvertType
                Case "RCP", "RCP_PRECAST", "RCBC", "RCBC_PRECAST"
                    Call GetActualCulvertLength(inputLength, actualLength, unitQuantity)
                    For i = 1 To cd.nUnitTypes

                        cs.unitQuantity(i) = cs.unitQuantity(i) + unitQuantity(i)
                    Next i
                Case "CSPl.P", "CSHP", "CSPVE", "CSPBE"
                    ' Assigning to an Integer rounds to the nearest whole number, so a shortfall
                    ' check follows. Example: 10.07 / 0.15 ≈ 67.13 rounds to 67, giving 10.05,
                    ' which is short by more than 0.001, so 10.20 is used. For 10.13, 67.53 rounds
                    ' to 68 and gives 10.20 directly.
                    numpipes = inputLength / 0.15
                    actualLength = 0.15 * numpipes
                    If actualLength < inputLength - 0.001 Then actualLength = actualLength + 0.15

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Spreads the rounding excess (actual minus input) along the barrel at the free ends. A fixed
    ''' end stays at its input point and the other end moves outward by the whole excess; with
    ''' neither end fixed, each moves half. With both fixed, as for the existing barrel, neither
    ''' moves. Example: input 10.07, actual 10.20 and neither fixed move each end 0.065 along
    ''' (m_CSA, m_SSA).
    ''' </summary>
    Private Sub GetActualEndPoints(ByVal i As Short, ByVal inputLength As Double, ByVal actualLength As Double, ByVal leftEndFixed As Boolean, ByRef leftInputPoint As Point3, ByVal rightEndFixed As Boolean, ByRef rightInputPoint As Point3)
        Trace.WriteLine("Enter GetActualEndPoints")
        Trace.WriteLine("section no=" & i)
        Trace.WriteLine("leftEndFixed=" & leftEndFixed)
        If leftEndFixed Then
            m_leftActualPoint(i).X = leftInputPoint.X
            Trace.WriteLine("m_leftActualPoint.x=" & m_leftActualPoint(i).X)
            m_leftActualPoint(i).Z = leftInputPoint.Z
        Else
            If rightEndFixed Then
                m_leftActualPoint(i).X = leftInputPoint.X - m_CSA * (actualLength - inputLength)
                m_leftActualPoint(i).Z = leftInputPoint.Z - m_SSA * (actualLength - inputLength)
            Else
                m_leftActualPoint(i).X = leftInputPoint.X - m_CSA * (actualLength - inputLength) / 2.0
                m_leftActualPoint(i).Z = leftInputPoint.Z - m_SSA * (actualLength - inputLength) / 2.0
            End If
        End If
        If rightEndFixed Then
            m_rightActualPoint(i).X = rightInputPoint.X
            m_rightActualPoint(i).Z = rightInputPoint.Z
        Else
            If leftEndFixed Then
                m_rightActualPoint(i).X = rightInputPoint.X + m_CSA * (actualLength - inputLength)
                m_rightActualPoint(i).Z = rightInputPoint.Z + m_SSA * (actualLength - inputLength)
            Else
                m_rightActualPoint(i).X = rightInputPoint.X + m_CSA * (actualLength - inputLength) / 2.0
                m_rightActualPoint(i).Z = rightInputPoint.Z + m_SSA * (actualLength - inputLength) / 2.0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds where the left headwall meets the invert. A corrugated pipe with a cut left end uses
    ''' the batter geometry in GetLeftEndCSPIP. Otherwise the skewed headwall meets the invert
    ''' tan(skew) times half the width along the barrel, less one leg thickness for large non-box
    ''' culverts. Example: SkewAngle 0.5 rad and ExtWd 1.2 give 0.5463 × 0.6 ≈ 0.328. The offset
    ''' point also becomes the drawn left invert point.
    ''' </summary>
    Private Sub GetLeftInvertUnderHeadwall(ByVal i As Short, ByRef leftInvertUnderHead As Point3)
        If cd.CulvertType = "CSPl.P" And cd.CSPIPLeftEnd Then
            Call GetLeftEndCSPIP(i, leftInvertUnderHead)
        Else
            If cd.IsCulvertLarge And cd.CulvertType <> "RCBC" And cd.CulvertType <> "RCBC_PRECAST" Then

                leftInvertUnderHead.X = m_leftActualPoint(i).X + m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
                leftInvertUnderHead.Z = m_leftActualPoint(i).Z + m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            Else
                leftInvertUnderHead.X = m_leftActualPoint(i).X + m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2)
                leftInvertUnderHead.Z = m_leftActualPoint(i).Z + m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2)
            End If
            m_LeftInvertPoint.X = leftInvertUnderHead.X
            m_LeftInvertPoint.Z = leftInvertUnderHead.Z
        End If
    End Sub
    ''' <summary>
    ''' For a pipe end cut to the batter, the drawn invert stays at the actual end. The headwall
    ''' invert is placed where the batter climbs the pipe's width. The batter slope relative to the
    ''' barrel is tan(atan(batter) − atan(grade)), and ExtWd divided by it is stretched by
    ''' 1/cos(skew). Example: batter 0.5, grade 0.02 and no skew give 0.48/1.01 ≈ 0.475, so ExtWd
    ''' 0.9 needs about 1.894 along the barrel.
    ''' </summary>
    Private Sub GetLeftEndCSPIP(ByVal i As Short, ByRef leftInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetLeftEndCSPIP")
        Dim pipe_slope As Double, arclength As Double
        Dim IP_length As Double, IP_invert_length As Double
        m_LeftInvertPoint.X = m_leftActualPoint(i).X
        m_LeftInvertPoint.Z = m_leftActualPoint(i).Z
        pipe_slope = System.Math.Tan(Atan(cd.LeftBatterSlope) - Atan(m_CulvertSlope))
        Trace.WriteLine("atn(leftbatter)=" & Atan(cd.LeftBatterSlope))
        Trace.WriteLine("cspip pipe Slope = " & pipe_slope)
        IP_length = cd.ExtWd / pipe_slope
        IP_invert_length = IP_length / Cos(cd.SkewAngle)
        leftInvertUnderHead.X = m_leftActualPoint(i).X + m_CSA * IP_invert_length
        leftInvertUnderHead.Z = m_leftActualPoint(i).Z + m_SSA * IP_invert_length

    End Sub

    ''' <summary>
    ''' Mirror of GetLeftInvertUnderHeadwall. The same skew offset is taken back along the barrel
    ''' from the right actual end, and the result becomes the drawn right invert unless the cut-end
    ''' branch is taken.
    ''' </summary>
    Private Sub GetRightInvertUnderHeadwall(ByVal i As Short, ByRef rightInvertUnderHead As Point3)
        If cd.CulvertType = "CSPl.P" And cd.CSPIPRightEnd Then
            Call GetRightEndCSPIP(i, rightInvertUnderHead)
        Else
            If cd.IsCulvertLarge And cd.CulvertType <> "RCBC" And cd.CulvertType <> "RCBC_PRECAST" Then

                rightInvertUnderHead.X = m_rightActualPoint(i).X - m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
                rightInvertUnderHead.Z = m_rightActualPoint(i).Z - m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2 - cd.LegThick)
            Else
                rightInvertUnderHead.X = m_rightActualPoint(i).X - m_CSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2)
                rightInvertUnderHead.Z = m_rightActualPoint(i).Z - m_SSA * Tan(cd.SkewAngle) * (cd.ExtWd / 2)
            End If
            m_RightInvertPoint.X = rightInvertUnderHead.X
            m_RightInvertPoint.Z = rightInvertUnderHead.Z
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the left cut end, taken back along the barrel from the right actual end. The grade
    ''' is added here, so a rising barrel makes the right batter steeper relative to it. Example:
    ''' batter 0.5 and grade 0.02 give 0.52/0.99 ≈ 0.525, so ExtWd 0.9 needs about 1.713.
    ''' </summary>
    Private Sub GetRightEndCSPIP(ByVal i As Short, ByRef rightInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetRightEndCSPIP")
        Dim pipe_slope As Double, arclength As Double, Angthet As Double
        Dim IP_length As Double, IP_invert_length As Double
        m_RightInvertPoint.X = m_rightActualPoint(i).X
        m_RightInvertPoint.Z = m_rightActualPoint(i).Z
        pipe_slope = System.Math.Tan(Atan(cd.RightBatterSlope) + Atan(m_CulvertSlope))

        IP_length = cd.ExtWd / pipe_slope
        IP_invert_length = IP_length / Cos(cd.SkewAngle)
        rightInvertUnderHead.X = m_rightActualPoint(i).X - m_CSA * IP_invert_length
        rightInvertUnderHead.Z = m_rightActualPoint(i).Z - m_SSA * IP_invert_length
    End Sub

    ''' <summary>
    ''' Raises each invert under a headwall square to the barrel by the inside height plus deck,
    ''' giving the culvert top at that end. If slabs exist, it raises that point again by the slab
    ''' thickness to give the headwall base. Example: flat barrel, IntHt 1.5, DeckThick 0.25 and
    ''' SlabThick 0.2 put the top 1.75 and the headwall base 1.95 above the invert.
    ''' </summary>
    Private Sub GetHeadwallPoints(ByRef leftInvertUnderHead As Point3, ByRef rightInvertUnderHead As Point3)
        Trace.WriteLine("Enter GetHeadwallPoints")
        m_LeftTopCulvert.X = leftInvertUnderHead.X - m_SSA * (cd.IntHt + cd.DeckThick)
        m_LeftTopCulvert.Z = leftInvertUnderHead.Z + m_CSA * (cd.IntHt + cd.DeckThick)
        m_RightTopCulvert.X = rightInvertUnderHead.X - m_SSA * (cd.IntHt + cd.DeckThick)
        m_RightTopCulvert.Z = rightInvertUnderHead.Z + m_CSA * (cd.IntHt + cd.DeckThick)
        If cd.nSlabs <> 0 Then
            m_LeftHeadWall.X = m_LeftTopCulvert.X - m_SSA * cd.SlabThick
            m_LeftHeadWall.Z = m_LeftTopCulvert.Z + m_CSA * cd.SlabThick
            m_RightHeadWall.X = m_RightTopCulvert.X - m_SSA * cd.SlabThick
            m_RightHeadWall.Z = m_RightTopCulvert.Z + m_CSA * cd.SlabThick
        Else
            ' With no slabs, the headwall base is the culvert top itself.
            m_LeftHeadWall = m_LeftTopCulvert
            m_RightHeadWall = m_RightTopCulvert
        End If
    End Sub

    ''' <summary>
    ''' Chooses whole precast units whose total is the shortest length not below SkewLength. With
    ''' one unit type, the count is rounded to nearest and one unit is added if that falls short.
    ''' Example: 10.3 with a 2.44 unit gives 4 units (9.76), then 5 units (12.20). With several
    ''' types, longest units fill most of the length and the best of nine short tails completes it.
    ''' </summary>
    Private Sub GetActualCulvertLength(ByVal SkewLength As Double, ByRef ActualLength As Double, ByRef UnitQuantity() As Short)
        ' --  for BoxCulvert: ExtWd = width of the culvert, for PipeCulvert: ExtWd = pipe diameter
        ' --  assumes unit 1 is central unit and units 2 and 3 are end units for nunittypes = 3
        Dim Longest As Short, next_Longest As Short, Shortest As Short
        Dim HoldLength(15) As Single, partlength As Single, temporary As Single
        Dim HoldUnit1(9) As Short, HoldUnit2(9) As Short, HoldUnit3(9) As Short, PartSolution As Short

        ActualLength = 0.0

        Dim FixLength As Single
        Dim i As Short

        Dim minimum_of_all_unit_lengths As Single
        Dim factor1 As Single, factor2 As Single
        FixLength = 0.0
        For i = 1 To cd.nUnitTypes
            UnitQuantity(i) = 0
        Next i
        If cd.nUnitTypes = 1 Then ' all one length unit type

            UnitQuantity(1) = SkewLength / cs.unitLength(1)
            ActualLength = UnitQuantity(1) * cs.unitLength(1)
            If ActualLength < SkewLength - FixLength Then
                ActualLength = ActualLength + cs.unitLength(1)
                UnitQuantity(1) = UnitQuantity(1) + 1
            End If
        Else
            ' For two types, the longer becomes Longest and the shorter Shortest by direct
            ' comparison, and the middle index is set to 3.
            If cd.nUnitTypes = 2 Then  ' find central unit
                If cs.unitLength(1) > cs.unitLength(2) Then
                    Longest = 1 : Shortest = 2
                Else
                    Longest = 2 : Shortest = 1
                End If
                next_Longest = 3
            Else  ' 3 unit types
                ' Find longest unit type
                minimum_of_all_unit_lengths = 0
                ' Despite its name, the running value first tracks the maximum, so after this loop
                ' it holds the longest length; the next loop then lowers it to the minimum. Both
                ' tests are strict, so among equal lengths the first index met is kept.
                For i = 1 To 3
                    If cs.unitLength(i) > minimum_of_all_unit_lengths Then
                        minimum_of_all_unit_lengths = cs.unitLength(i) : Longest = i
                    End If
                Next i
                ' Find shortest unit type
                For i = 1 To 3
                    If cs.unitLength(i) < minimum_of_all_unit_lengths Then
                        minimum_of_all_unit_lengths = cs.unitLength(i) : Shortest = i
                    End If
                Next i
                ' Find mid -length unit
                For i = 1 To 3
                    ' The middle unit is the one index that is neither longest nor shortest.
                    If i <> Longest And i <> Shortest Then next_Longest = i : Exit For
                Next i
            End If

            ' Candidate tails: HoldLength(k) is the tail's total length, and HoldUnit1, HoldUnit2
            ' and HoldUnit3 hold its counts of longest, middle and shortest units. The tails are
            ' one extra longest unit, or zero to two middle units combined with zero to two
            ' shortest units.
            HoldLength(1) = cs.unitLength(Longest)  ' works if have 1, 2 or 3 unit types
            HoldUnit1(1) = 1 : HoldUnit2(1) = 0 : HoldUnit3(1) = 0
            HoldLength(2) = cs.unitLength(Shortest)
            HoldUnit1(2) = 0 : HoldUnit2(2) = 0 : HoldUnit3(2) = 1
            HoldLength(3) = 2 * cs.unitLength(Shortest)
            HoldUnit1(3) = 0 : HoldUnit2(3) = 0 : HoldUnit3(3) = 2
            HoldLength(4) = cs.unitLength(next_Longest)
            HoldUnit1(4) = 0 : HoldUnit2(4) = 1 : HoldUnit3(4) = 0
            HoldLength(5) = cs.unitLength(next_Longest) + cs.unitLength(Shortest)
            HoldUnit1(5) = 0 : HoldUnit2(5) = 1 : HoldUnit3(5) = 1
            HoldLength(6) = cs.unitLength(next_Longest) + 2 * cs.unitLength(Shortest)
            HoldUnit1(6) = 0 : HoldUnit2(6) = 1 : HoldUnit3(6) = 2
            HoldLength(7) = 2 * cs.unitLength(next_Longest)
            HoldUnit1(7) = 0 : HoldUnit2(7) = 2 : HoldUnit3(7) = 0
            HoldLength(8) = 2 * cs.unitLength(next_Longest) + cs.unitLength(Shortest)
            HoldUnit1(8) = 0 : HoldUnit2(8) = 2 : HoldUnit3(8) = 1
            HoldLength(9) = 2 * cs.unitLength(next_Longest) + 2 * cs.unitLength(Shortest)
            HoldUnit1(9) = 0 : HoldUnit2(9) = 2 : HoldUnit3(9) = 2
            ' Longest units cover the length less one middle unit, rounded to nearest by CInt,
            ' which leaves room for a tail. Example: units of 2.44, 1.22 and 0.61 with SkewLength
            ' 10.0 give (10 − 1.22) / 2.44 ≈ 3.60, which rounds to 4, so partlength is 9.76.
            UnitQuantity(Longest) = CInt((SkewLength - cd.UnitLength(next_Longest) + FixLength) / cs.unitLength(Longest))
            partlength = UnitQuantity(Longest) * cs.unitLength(Longest)
            ActualLength = 9999.0
            PartSolution = 0
            ' Keeps the shortest total that reaches SkewLength. A later tail must beat the current
            ' best by more than 0.0001, so near-ties keep the earlier table entry. In the example,
            ' 9.76 + 0.61 = 10.37 beats 10.98 and 12.20, giving 4 longest, 0 middle and 1
            ' shortest.
            For i = 1 To 9
                temporary = partlength + HoldLength(i)
                If temporary >= SkewLength - FixLength Then
                    If temporary < ActualLength - 0.0001 Then ActualLength = temporary : PartSolution = i
                End If
            Next i
            ' When a tail was chosen, the longest count gains that tail's extra unit, and the
            ' middle and shortest counts are set from it.
            If PartSolution Then ' not 0
                UnitQuantity(Longest) = UnitQuantity(Longest) + HoldUnit1(PartSolution)
                UnitQuantity(next_Longest) = HoldUnit2(PartSolution)
                UnitQuantity(Shortest) = HoldUnit3(PartSolution)
            End If
        End If

    End Sub

#End Region

#Region " MakeCulvertCrossSection "

    ''' <summary>
    ''' Draws one new section into the culvert's edge list in the long-section plane and trims the
    ''' profiles against its headwalls. Lines are added in this order: left end, unit joints, right
    ''' end, invert, headwall base, slab lines, deck soffit, headwalls with their backs, then skew
    ''' marks. Every line added here is then styled, and end labels are placed. The trim outputs are
    ''' first reset to the full profiles, so only an end given a headwall in this call trims its
    ''' side.
    ''' </summary>
    Private Sub MakeCulvertCrossSection(ByRef LeftSkewEnd As Point3, ByRef RightSkewEnd As Point3, ByRef LeftInvertUnderHead As Point3, ByRef rightInvertUnderHead As Point3, ByVal iSection As Short, ByVal LeftHeadReq As Boolean, ByVal RightHeadReq As Boolean, ByVal LeftSectionExists As Boolean, ByVal RightSectionExists As Boolean, ByVal UnitQuantity() As Short, ByRef LeftSeg As Short, ByRef LeftPtInter As Point3, ByRef RightSeg As Short, ByRef RightPtInter As Point3, ByRef LeftSegSub As Short, ByRef LeftPtInterSub As Point3, ByRef RightSegSub As Short, ByRef RightPtInterSub As Point3)
        Dim LVec As Point3, RVec As Point3, Invert As Point3, j As Short, i As Short
        Dim LSkBtm As Point3, RSkBtm As Point3, bPtOther As Point3, CosSkAng As Double, SinSkAng As Double, bPtVert As Point3, bPtLand As Point3, bPtLandBot As Point3, ptCenter As Point3, p As Point3, pTmp As Point3, dx As Double, dy As Double, lineStyle As Short, lineWidth As Single
        Dim leftDoneExistingPoints As Boolean
        Dim cx = CulvertObj.CulvertXSection
        Dim IUnitQty As Short, igap As Short, IEnd As Integer
        Dim InterReq As Boolean, LeftPt As Point3, RightPt As Point3, up_tempint As Point3
        Dim hdpt2 As Point3, hdpt1 As Point3, hdpt3 As Point3, hdpt0 As Point3, leftExistBot As Point3, rightExistBot As Point3
        Dim hdDist As Double, hdAng As Double
        Dim TrueIntPt As Boolean, TrueInt As Boolean
        Trace.WriteLine("Enter MakeCulvertCrossSection")
        leftDoneExistingPoints = False
        Call InitDesignXSection(leftDoneExistingPoints, LeftSeg, LeftPtInter, RightSeg, RightPtInter)
        Dim LeftDoneExistingPointsSub As Boolean = False

        Call InitSubgradeXSection(LeftDoneExistingPointsSub, LeftSegSub, LeftPtInterSub, RightSegSub, RightPtInterSub)

        ' Index of the last line that existed before this call, so the styling loop at the end
        ' touches only the lines added here.
        Dim savedLineCt As Short = cx.Lines.Count - 1

        Call SetLine(cx, m_LeftInvertPoint, m_LeftTopCulvert)

        ' The 2D intersection helpers work in X and Y, so these points carry the level (Z) in
        ' their Y member. Results are moved back into Z before drawing.
        hdpt2.X = LeftSkewEnd.X : hdpt2.Y = LeftSkewEnd.Z
        hdpt0.X = m_LeftTopCulvert.X : hdpt0.Y = m_LeftTopCulvert.Z
        hdpt3.X = m_RightTopCulvert.X : hdpt3.Y = m_RightTopCulvert.Z
        ' hdAng becomes the direction square to the culvert top, so each joint is dropped from a
        ' point on the invert perpendicular onto the top line.
        Call CalcDistAndAngle(hdpt0, hdpt3, hdDist, hdAng)
        hdAng = hdAng + PI / 2
        Dim EndUnit As Short
        Dim stUnit As Short
        stUnit = 1
        ' Continuous units draw no joints: with EndUnit 0, the loop below runs zero times.
        If cd.UnitContinuous Then
            EndUnit = 0
        Else
            EndUnit = cd.nUnitTypes
        End If
        Dim kstep As Short = 1
        ' For the right extension, the unit types are walked from the last index down to the
        ' first.
        If iSection = 3 And Not cd.UnitContinuous Then
            stUnit = cd.nUnitTypes
            EndUnit = 1
            kstep = -1
        End If
        For i = stUnit To EndUnit Step kstep
            IUnitQty = UnitQuantity(i)
            ' The last unit of the final type ends at the section end, which already has its own
            ' end line, so one fewer joint is drawn. Example: counts of (4, 0, 1) over three types
            ' draw 4 joints for type 1, none for type 2 and 0 for type 3, which is 4 joints
            ' between 5 units.
            If i = EndUnit Then
                IUnitQty = UnitQuantity(i) - 1
            End If
            For j = 1 To IUnitQty
                ' Steps one unit length along the invert from the left end, then projects the step
                ' square onto the top line; LSLBIntersect returns that point in hdpt1.
                hdpt2.X = hdpt2.X + cd.UnitLength(i) * m_CSA
                hdpt2.Y = hdpt2.Y + cd.UnitLength(i) * m_SSA
                InterReq = LSLBIntersect(hdpt0, hdpt3, hdpt2, hdAng, hdpt1)
                LeftPt.X = hdpt2.X
                LeftPt.Y = 0.0
                LeftPt.Z = hdpt2.Y
                RightPt.X = hdpt1.X
                RightPt.Y = 0.0
                RightPt.Z = hdpt1.Y
                Call SetLine(cx, LeftPt, RightPt)

            Next j
        Next i

        ' Right end line, invert and headwall base line are added whether or not headwalls follow.
        Call SetLine(cx, m_RightInvertPoint, m_RightTopCulvert)
        Call SetLine(cx, m_LeftInvertPoint, m_RightInvertPoint)
        Call SetLine(cx, m_LeftHeadWall, m_RightHeadWall)
        ' With slabs, the culvert top and the two short rises from top to headwall base are drawn
        ' separately from the headwall base line.
        If cd.nSlabs <> 0 Then
            Call SetLine(cx, m_LeftTopCulvert, m_RightTopCulvert)
            Call SetLine(cx, m_LeftTopCulvert, m_LeftHeadWall)
            Call SetLine(cx, m_RightTopCulvert, m_RightHeadWall)
        End If
        ' Deck soffit: the top points brought back down by DeckThick square to the barrel.
        LeftPt.X = m_LeftTopCulvert.X + cd.DeckThick * m_SSA
        LeftPt.Z = m_LeftTopCulvert.Z - cd.DeckThick * m_CSA
        RightPt.X = m_RightTopCulvert.X + cd.DeckThick * m_SSA
        RightPt.Z = m_RightTopCulvert.Z - cd.DeckThick * m_CSA
        Call SetLine(cx, LeftPt, RightPt)
        Call SetLine(cx, m_RightTopCulvert, m_RightHeadWall)
        ' A corrugated pipe cut to the batter at its left end gets no left headwall.
        If cd.CulvertType = "CSPl.P" And cd.CSPIPLeftEnd Then
        Else
            If LeftHeadReq Then
                hdpt0.X = m_LeftHeadWall.X : hdpt0.Y = m_LeftHeadWall.Z
                hdpt3.X = m_RightHeadWall.X : hdpt3.Y = m_RightHeadWall.Z
                hdpt2.X = LeftInvertUnderHead.X : hdpt2.Y = LeftInvertUnderHead.Z
                ' A ray of bearing 0 from the invert under the headwall is cut against the
                ' headwall base line. This moves the headwall base point over that invert; if the
                ' helper finds no intersection, the point stays where it was.
                hdAng = 0
                InterReq = LSLBIntersect(hdpt0, hdpt3, hdpt2, hdAng, hdpt1)
                If InterReq Then
                    m_LeftHeadWall.X = hdpt1.X : m_LeftHeadWall.Z = hdpt1.Y
                End If
                ' Back of the headwall: HeadWd along the barrel, stretched by 1/cos(skew) so the
                ' square thickness holds on a skewed face, and HeadHt upward scaled by m_CSA.
                ' Example: HeadWd 0.3 at 0.5 rad gives 0.3 / 0.8776 ≈ 0.342.
                m_BackLeftHeadWall.X = m_LeftHeadWall.X + m_CSA * cd.HeadWd / Cos(cd.SkewAngle)
                m_BackLeftHeadWall.Z = m_LeftHeadWall.Z + m_CSA * cd.HeadHt
                LeftPt = m_LeftHeadWall  ' make the bottom of the head and end of the head parallel
                LeftPt.Z = m_LeftHeadWall.Z + cd.HeadHt
                Call SetLine(cx, m_LeftHeadWall, LeftPt)
                Call SetLine(cx, LeftPt, m_BackLeftHeadWall)
                LeftPt.X = m_BackLeftHeadWall.X : LeftPt.Y = m_BackLeftHeadWall.Z
                ' From the back top, a ray of bearing PI is cut against the headwall base line to
                ' find the foot of the back face. That foot, up_tempint, is the bottom of the
                ' batter used for trimming.
                InterReq = LSLBIntersect(hdpt0, hdpt3, LeftPt, PI, up_tempint)
                RightPt = up_tempint
                RightPt.Z = up_tempint.Y
                Call SetLine(cx, m_BackLeftHeadWall, RightPt)

                ' Trimming runs only when this call found a design or subgrade profile with at
                ' least two points.
                If leftDoneExistingPoints Then

                    ' The right headwall base hdpt3 is passed as the far end of the line the left
                    ' batter search may follow.
                    Call TrimLeftBatter(up_tempint, m_BackLeftHeadWall, hdpt3, LeftSeg, LeftPtInter)
                End If
                If LeftDoneExistingPointsSub Then
                    Call TrimLeftBatterSub(up_tempint, m_BackLeftHeadWall, hdpt3, LeftSegSub, LeftPtInterSub)

                End If

            End If
        End If
        If cd.CulvertType = "CSPl.P" And cd.CSPIPRightEnd Then
        Else
            ' Same construction for the right headwall, mirrored. The back is taken back along the
            ' barrel, and the far end passed to the trim is the left headwall base.
            If RightHeadReq Then
                hdpt0.X = m_LeftHeadWall.X : hdpt0.Y = m_LeftHeadWall.Z
                hdpt3.X = m_RightHeadWall.X : hdpt3.Y = m_RightHeadWall.Z
                hdpt2.X = rightInvertUnderHead.X : hdpt2.Y = rightInvertUnderHead.Z
                hdAng = 0
                InterReq = LSLBIntersect(hdpt0, hdpt3, hdpt2, hdAng, hdpt1)
                If InterReq Then
                    m_RightHeadWall.X = hdpt1.X : m_RightHeadWall.Z = hdpt1.Y
                End If
                ' The minus sign puts the right headwall's back on the inner side, toward the left
                ' end.
                m_BackRightHeadWall.X = m_RightHeadWall.X - m_CSA * cd.HeadWd / Cos(cd.SkewAngle)
                m_BackRightHeadWall.Z = m_RightHeadWall.Z + m_CSA * cd.HeadHt
                LeftPt = m_RightHeadWall
                LeftPt.Z = m_RightHeadWall.Z + cd.HeadHt
                Call SetLine(cx, m_RightHeadWall, LeftPt)
                Call SetLine(cx, LeftPt, m_BackRightHeadWall)
                LeftPt.X = m_BackRightHeadWall.X : LeftPt.Y = m_BackRightHeadWall.Z
                InterReq = LSLBIntersect(hdpt0, hdpt3, LeftPt, PI, up_tempint)
                RightPt = up_tempint
                RightPt.Z = up_tempint.Y
                Call SetLine(cx, m_BackRightHeadWall, RightPt)
                If leftDoneExistingPoints Then
                    Call TrimRightBatter(up_tempint, m_BackRightHeadWall, hdpt0, RightSeg, RightPtInter)
                End If
                If LeftDoneExistingPointsSub Then
                    Call TrimRightBatterSub(up_tempint, m_BackRightHeadWall, hdpt0, RightSegSub, RightPtInterSub)
                End If
            End If
        End If
        ' The left headwall is published only from the section that forms the left end. The right
        ' headwall is always written, so the last section drawn leaves its value.
        If LeftSectionExists Then
            CulvertObj.LeftHeadwall.X = m_LeftHeadWall.X
            CulvertObj.LeftHeadwall.Z = m_LeftHeadWall.Z
        End If
        CulvertObj.RightHeadwall.X = m_RightHeadWall.X
        CulvertObj.RightHeadwall.Z = m_RightHeadWall.Z
        If LeftSectionExists Then
            ' Skew marks are drawn only on a skewed culvert (SkewNo other than 90) of type RCP,
            ' RCBC, or corrugated pipe without a cut end on that side; the precast variants are
            ' not listed. At the invert they add a tick along the barrel of tan(skew)·ExtWd/4 and
            ' a square tick of ExtWd/8, with matching ticks at the culvert top.
            If cd.SkewNo <> 90 And (cd.CulvertType = "RCP" Or cd.CulvertType = "RCBC" Or (cd.CulvertType = "CSPl.P" And Not cd.CSPIPLeftEnd)) Then
                LeftPt.X = LeftSkewEnd.X + m_CSA * Tan(cd.SkewAngle) * cd.ExtWd / 4.0
                LeftPt.Z = LeftSkewEnd.Z + m_SSA * Tan(cd.SkewAngle) * cd.ExtWd / 4.0
                Call SetLine(cx, LeftSkewEnd, LeftPt)
                LeftPt.X = LeftSkewEnd.X - m_SSA * cd.ExtWd / 8.0
                LeftPt.Z = LeftSkewEnd.Z + m_CSA * cd.ExtWd / 8.0
                Call SetLine(cx, LeftSkewEnd, LeftPt)
                LeftPt.X = LeftSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick)
                LeftPt.Z = LeftSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick)
                RightPt.X = LeftSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick) + m_CSA * (Tan(cd.SkewAngle) * cd.ExtWd / 4.0)
                RightPt.Z = LeftSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick) + m_SSA * (Tan(cd.SkewAngle) * cd.ExtWd / 4.0)
                Call SetLine(cx, LeftPt, RightPt)
                LeftPt.X = LeftSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick)
                LeftPt.Z = LeftSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick)
                RightPt.X = LeftSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick - cd.ExtWd / 8.0)
                RightPt.Z = LeftSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick - cd.ExtWd / 8.0)
                Call SetLine(cx, LeftPt, RightPt)
            End If
        End If
        ' Same marks at the right end, mirrored back along the barrel, drawn only when this
        ' section forms the right end.
        If RightSectionExists Then
            If cd.SkewNo <> 90 And (cd.CulvertType = "RCP" Or cd.CulvertType = "RCBC" Or (cd.CulvertType = "CSPl.P" And Not cd.CSPIPRightEnd)) Then
                LeftPt.X = RightSkewEnd.X - m_CSA * (Tan(cd.SkewAngle) * cd.ExtWd / 4.0)
                LeftPt.Z = RightSkewEnd.Z - m_SSA * (Tan(cd.SkewAngle) * cd.ExtWd / 4.0)
                Call SetLine(cx, RightSkewEnd, LeftPt)
                LeftPt.X = RightSkewEnd.X - m_SSA * cd.ExtWd / 8.0
                LeftPt.Z = RightSkewEnd.Z + m_CSA * cd.ExtWd / 8.0
                Call SetLine(cx, RightSkewEnd, LeftPt)  ' shows skew of pipe
                LeftPt.X = RightSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick)
                LeftPt.Z = RightSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick)
                RightPt.X = RightSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick) - m_CSA * (Tan(cd.SkewAngle) * cd.ExtWd / 4.0)
                RightPt.Z = RightSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick) - m_SSA * (Tan(cd.SkewAngle) * cd.ExtWd / 4.0)
                Call SetLine(cx, LeftPt, RightPt)
                LeftPt.X = RightSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick)
                LeftPt.Z = RightSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick)
                RightPt.X = RightSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick - cd.ExtWd / 8.0)
                RightPt.Z = RightSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick - cd.ExtWd / 8.0)
                Call SetLine(cx, LeftPt, RightPt)
            End If
        End If


        Dim iSta As Short

        lineStyle = ComVariables.Options.Element.CulvertLineStyle
        lineWidth = 0.0
        IEnd = cx.Lines.Count - 1
        ' Styles every line added since savedLineCt with the culvert line type and colour from the
        ' options, at zero width.
        For i = savedLineCt + 1 To IEnd
            cx.Lines(i).LineType = ComVariables.Options.Element.CulvertLineStyle
            cx.Lines(i).Color = ComVariables.Options.Element.CulvertColor
            cx.Lines(i).LineWidth = 0.0
        Next i
        ' End labels are added only at ends that got a headwall in this call.
        If LeftHeadReq Then Call SetLeftLevelAndOffset(cx, LeftSkewEnd)
        If RightHeadReq Then Call SetRightLevelAndOffset(cx, RightSkewEnd)


    End Sub


    ''' <summary>
    ''' Outlines the existing barrel with four dotted lines (both ends, invert and headwall base)
    ''' from the points set by the section 2 branch; no joints, headwalls or trims are made. The
    ''' left headwall is published only when no left extension exists, so an extension's headwall is
    ''' kept. The right headwall is always written, and a later right extension overwrites it.
    ''' </summary>
    Private Sub MakeExistingCulvert(ByRef LeftSectionExists As Boolean)

        CulvertObj.CulvertXSection.Lines.Add(New LineClass(m_LeftInvertPoint, m_LeftTopCulvert, ComVariables.Options.Element.CulvertColor, Drawing2D.DashStyle.Dot, 0.0))

        CulvertObj.CulvertXSection.Lines.Add(New LineClass(m_RightInvertPoint, m_RightTopCulvert, ComVariables.Options.Element.CulvertColor, Drawing2D.DashStyle.Dot, 0.0))

        CulvertObj.CulvertXSection.Lines.Add(New LineClass(m_LeftInvertPoint, m_RightInvertPoint, ComVariables.Options.Element.CulvertColor, Drawing2D.DashStyle.Dot, 0.0))

        CulvertObj.CulvertXSection.Lines.Add(New LineClass(m_LeftHeadWall, m_RightHeadWall, ComVariables.Options.Element.CulvertColor, Drawing2D.DashStyle.Dot, 0.0))

        If Not LeftSectionExists Then

            CulvertObj.LeftHeadwall.X = m_LeftHeadWall.X : CulvertObj.LeftHeadwall.Z = m_LeftHeadWall.Z
        End If
        CulvertObj.RightHeadwall.X = m_RightHeadWall.X : CulvertObj.RightHeadwall.Z = m_RightHeadWall.Z
    End Sub
#End Region

#Region " GetCulvertCoordinates "

    ''' <summary>
    ''' Converts the long-section results into world coordinates and builds the model faces. Inverts
    ''' are placed in plan from the master point along the culvert angle and recorded as model
    ''' values, and the vertical plane angle is derived. Local cell shapes and headwall
    ''' displacements are built once, then each cell's left and right origins are located in turn
    ''' across the culvert. This must run after the section loop, because it reads the culvert
    ''' object's inverts and the module's actual end points.
    ''' </summary>
    Private Sub GetCulvertCoordinates()
        ' -- computes culvert coordinates and populates the cml
        Dim MainPt2 As Point3, MainPt1 As Point3, SupportWd As Double, CellWd As Double
        Dim LandReq As Boolean, leftexist As Boolean, RightExist As Boolean
        Dim QtrHt As Short
        Dim p(11) As Point3
        Dim i As Short
        Dim BatterOrigin As Point3, EmbankmentOrigin As Point3, x As Double, y As Double
        Dim ptInterBatter As Point3, ptInterBack As Point3, ptangLlBot1 As Point3, ptangLlBot2 As Point3, leftBackLand As Point3, rightBackLand As Point3
        Dim distFromOpposite As Double, xdist As Double, ydist As Double, LandDist As Double, OppBatterDist As Double
        Dim slabsLeft As Short
        Dim leftInvertPoint As Point3, rightInvertPoint As Point3
        Dim puppLeft As Point3, puppRight As Point3, leftOrigin As Point3, rightOrigin As Point3
        Dim leftExistingOrigin As Point3, rightExistingOrigin As Point3
        Dim slabDone As Boolean, doSlabLink As Boolean
        Dim LeftInvertUnderHead As Point3, rightInvertUnderHead As Point3, leftExistInvertUnderHead As Point3, rightExistInvertUnderHead As Point3
        Dim leftBasePoints(4) As Point3, rightBasePoints(4) As Point3
        Dim dInvert_XDisplacement As Double, dInvert_ZDisplacement As Double
        Dim pEmbankment_S1 As Point3, pEmbankment_S2 As Point3
        Dim Pipe_Number As Short
        Dim baseTopLW1 As Point3, baseTopLW2 As Point3, baseTopLSwing As Point3, baseTopRW1 As Point3, baseTopRW2 As Point3, baseTopRSwing As Point3
        Dim ioffset As Short, xh As Double
        Dim tmpX As Double, tmpY As Double, tmpZ As Double, n As Double, tmpX1 As Double, tmpY1 As Double, tmpZ1 As Double
        Dim ptangBL As Point3, ptangBR As Point3, leftExistInvertUnderHeadWall As Point3, rightExistInvertUnderHeadWall As Point3
        Dim pHeadHole_ptr() As Point3 = Nothing

        Dim headwall As Double = 0, CentreLineLength As Double = 0, MFaceLeft As Boolean = 0, MFaceRight As Boolean = 0, CellNumber As Short = 0
        Dim leftHostFace As ModelFaceClass = Nothing, rightHostFace As ModelFaceClass = Nothing
        Dim leftheadindex As Short = 0, rightheadindex As Short = 0, i_leftHeadHole As Short = 0, i_rightHeadHole As Short = 0, ExaminingLeft As Boolean = 0, Slots As Short = 0

        Trace.WriteLine("enter GetCulvertCoordinates")
        Call SetBearings()
        Dim pipedirection As Short = 1 ' this variable decides whether the pipe faces out from the headwall, for negative skews.
        If cd.SkewNo < 90 Then
            pipedirection = -1
        End If
        ' Plan position is the master point plus the long-section offset along the culvert
        ' direction, and the level is carried over unchanged. Example: master (1000, 5000),
        ' culvert angle 0 and offset −6.1 give (993.9, 5000).
        leftInvertPoint.X = m_MasterPoint.X + Cos(m_CulvertAngle) * CulvertObj.LeftInvertPoint.X
        leftInvertPoint.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * CulvertObj.LeftInvertPoint.X
        leftInvertPoint.Z = CulvertObj.LeftInvertPoint.Z
        Call ProcessVolumes.Update_ModelValue(CulvertObj, "Culvert", "L", "InvertCoordX", leftInvertPoint.X)
        Call ProcessVolumes.Update_ModelValue(CulvertObj, "Culvert", "L", "InvertCoordY", leftInvertPoint.Y)
        Call ProcessVolumes.Update_ModelValue(CulvertObj, "Culvert", "L", "InvertCoordZ", leftInvertPoint.Z)

        rightInvertPoint.X = m_MasterPoint.X + Cos(m_CulvertAngle) * CulvertObj.RightInvertPoint.X
        rightInvertPoint.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * CulvertObj.RightInvertPoint.X
        rightInvertPoint.Z = CulvertObj.RightInvertPoint.Z
        Call ProcessVolumes.Update_ModelValue(CulvertObj, "Culvert", "R", "InvertCoordX", rightInvertPoint.X)
        Call ProcessVolumes.Update_ModelValue(CulvertObj, "Culvert", "R", "InvertCoordY", rightInvertPoint.Y)
        Call ProcessVolumes.Update_ModelValue(CulvertObj, "Culvert", "R", "InvertCoordZ", rightInvertPoint.Z)
        ' When the two inverts share an X, the slope is measured against Y instead, and XZ_or_YZ
        ' records which plane was used.
        If System.Math.Abs(rightInvertPoint.X - leftInvertPoint.X) < 0.001 Then
            CulvertObj.VPlaneAngle = Atan((rightInvertPoint.Z - leftInvertPoint.Z) / (rightInvertPoint.Y - leftInvertPoint.Y))
            CulvertObj.XZ_or_YZ = False
        Else
            CulvertObj.VPlaneAngle = Atan((rightInvertPoint.Z - leftInvertPoint.Z) / (rightInvertPoint.X - leftInvertPoint.X))
            CulvertObj.XZ_or_YZ = True
        End If

        ' This call also sets the headwall displacements read just below, so it must come before
        ' the headwall points.
        Call GetRelativeCulvertCoords(p, dInvert_XDisplacement, dInvert_ZDisplacement, pHeadHole_ptr, pEmbankment_S1, pEmbankment_S2, leftBasePoints, rightBasePoints)


        ' World position of the left headwall on the invert: shifted along the culvert by that
        ' end's X displacement and lowered by its Z displacement, both zero unless this end was
        ' chosen.
        puppLeft.X = m_MasterPoint.X + Cos(m_CulvertAngle) * (CulvertObj.LeftInvertUnderHeadWall.X + CulvertObj.LeftHeadwallXDisplacement)
        puppLeft.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * (CulvertObj.LeftInvertUnderHeadWall.X + CulvertObj.LeftHeadwallXDisplacement)
        puppLeft.Z = CulvertObj.LeftInvertUnderHeadWall.Z - CulvertObj.LeftHeadwallZDisplacement
        If cd.CulvertType = "RCBC" Then
            leftExistInvertUnderHeadWall.X = m_MasterPoint.X + Cos(m_CulvertAngle) * (m_LeftExistingInvertUnderHead.X + CulvertObj.LeftHeadwallXDisplacement)
            leftExistInvertUnderHeadWall.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * (m_LeftExistingInvertUnderHead.X + CulvertObj.LeftHeadwallXDisplacement)
            leftExistInvertUnderHeadWall.Z = m_LeftExistingInvertUnderHead.Z - CulvertObj.LeftHeadwallZDisplacement
        End If


        ' Same for the right headwall, using the right-end displacements.
        puppRight.X = m_MasterPoint.X + Cos(m_CulvertAngle) * (CulvertObj.RightInvertUnderHeadWall.X + CulvertObj.RightHeadwallXDisplacement)
        puppRight.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * (CulvertObj.RightInvertUnderHeadWall.X + CulvertObj.RightHeadwallXDisplacement)
        puppRight.Z = CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.RightHeadwallZDisplacement
        If cd.CulvertType = "RCBC" Then
            rightExistInvertUnderHeadWall.X = m_MasterPoint.X + Cos(m_CulvertAngle) * (m_RightExistingInvertUnderHead.X + CulvertObj.RightHeadwallXDisplacement)
            rightExistInvertUnderHeadWall.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * (m_RightExistingInvertUnderHead.X + CulvertObj.RightHeadwallXDisplacement)
            rightExistInvertUnderHeadWall.Z = m_RightExistingInvertUnderHead.Z - CulvertObj.RightHeadwallZDisplacement
        End If
        ' Overall width of all cells and the gaps between them, less a slab allowance per slab for
        ' boxes. CentreLineLength starts one cell pitch past half of it, so the first step lands
        ' on the first cell's centre. Example: 3 cells, ExtWd 2, CellGap 0.2 and no slabs give a
        ' width of 6.4, a start of 4.4, and centres at 2.2, 0 and −2.2.
        SupportWd = cd.nCells * cd.ExtWd + (cd.nCells - 1) * cd.CellGap
        If cd.CulvertType = "RCBC" And cd.nSlabs <> 0 Then
            SupportWd = SupportWd - cd.nSlabs * (2 * cd.CellGap + 2 * cd.LegThick)
        End If
        CentreLineLength = SupportWd / 2 + cd.CellGap + cd.ExtWd / 2

        slabsLeft = 0
        ' slabsLeft counts slab links still to place; only RCBC, not RCBC_PRECAST, starts with
        ' any.
        If cd.CulvertType = "RCBC" Then slabsLeft = cd.nSlabs
        For CellNumber = 1 To cd.nCells
            Trace.WriteLine("processing cell " & CellNumber)
            ' Moves CentreLineLength to this cell and may flag the iteration as a slab link. A
            ' slab-link iteration uses up this cell number, so fewer boxes are built than nCells.
            Call GetSquareDistanceToCell(CellNumber, slabDone, slabsLeft, doSlabLink, CentreLineLength)
            Trace.WriteLine("square dist to cell=" & CentreLineLength)
            xh = CentreLineLength
            ' Turns the square distance into a distance along the skewed headwall, e.g. 2.2 /
            ' cos(0.3) ≈ 2.303, then splits it into plan X and Y along the alignment.
            If cd.SkewNo <> 90 Then xh = CentreLineLength / Cos(cd.SkewAngle)
            Trace.WriteLine("skewdist=" & xh)
            xdist = xh * Cos(m_AlignmentAngle)
            ydist = xh * Sin(m_AlignmentAngle)
            Trace.WriteLine("1 xDist=" & xdist)
            Trace.WriteLine("1 yDist=" & ydist)
            ' The left call may replace xdist and ydist with the offsets it actually used, and the
            ' right call and LocateCell then receive those values.
            Call GetLeftCellOrigins(CellNumber, leftInvertPoint, CentreLineLength, xh, xdist, ydist, leftOrigin, leftExistingOrigin)
            Trace.WriteLine("2 xDist=" & xdist)
            Trace.WriteLine("2 yDist=" & ydist)
            Call GetRightCellOrigins(CellNumber, rightInvertPoint, CentreLineLength, xh, xdist, ydist, rightOrigin, rightExistingOrigin)
            Trace.WriteLine("3 xDist=" & xdist)
            Trace.WriteLine("3 yDist=" & ydist)
            Call LocateCell(CellNumber, p, pHeadHole_ptr, leftOrigin, rightOrigin, pEmbankment_S1, pEmbankment_S2, leftExistingOrigin, rightExistingOrigin, puppLeft, puppRight, leftExistInvertUnderHeadWall, rightExistInvertUnderHeadWall, leftBasePoints, rightBasePoints, xdist, ydist, doSlabLink, slabsLeft, slabDone)

        Next CellNumber


    End Sub

    ''' <summary>
    ''' Example: alignment bearing 0 with SkewNo 90 gives culvert bearing PI/2, skew head bearing 0,
    ''' alignment angle PI/2 and culvert angle 0, so the culvert runs along +X. SkewNo 80 shifts the
    ''' culvert bearing, skew head bearing and culvert angle by 10 degrees while the alignment angle
    ''' is unchanged.
    ''' </summary>
    Private Function SetBearings() As Short
        ' --    calculates the bearing of the culvert along its centreline and across the skew
        ' --     see documentation for Set_Bearings in Culvert-Design Procedures developer notes
        ' -- angle between alignment bearing and culvert centreline
        m_CulvertBearing = m_AlignmentBearing + PI / 2 + (cd.SkewNo - 90) * PI / 180
        ' -- angle between alignment bearing and skew
        m_SkewHeadBearing = m_AlignmentBearing + (cd.SkewNo - 90) * PI / 180
        ' -- angle from east to alignment in anti-clockwise direction
        m_AlignmentAngle = PI / 2 - m_AlignmentBearing
        ' -- angle from east to culvert centreline anti-clockwise
        m_CulvertAngle = m_AlignmentAngle - cd.SkewNo / 180 * PI


    End Function

    ''' <summary>
    ''' Builds the shapes every cell reuses, relative to a cell origin: profile points p, the head
    ''' hole outline, embankment side points and, for boxes, base-slab points. It also adds one
    ''' model face holding the cross-section shape. The invert displacement then goes to one end
    ''' only: a positive value to the left headwall, a negative one to the right, and a value within
    ''' ±0.001 to neither.
    ''' </summary>
    Private Sub GetRelativeCulvertCoords(ByRef p() As Point3, ByRef dInvert_XDisplacement As Double, ByRef dInvert_ZDisplacement As Double, ByRef pHeadhole() As Point3, ByRef pEmbankment_S1 As Point3, ByRef pEmbankment_S2 As Point3, ByRef leftBasePoints() As Point3, ByRef rightBasePoints() As Point3)
        Trace.WriteLine("Enter GetRelativeCulvertCoords")
        Dim pPipe() As Point3, pBox(11) As Point3
        Dim pSlabs(5) As Point3

        Dim i As Short
        ReDim pPipe(3)
        dInvert_XDisplacement = 0.0
        dInvert_ZDisplacement = 0.0
        Select Case cd.CulvertType
            Case "RCP", "RCP_PRECAST"
                Call GetPipeCulvertCoordinates(p, dInvert_XDisplacement, dInvert_ZDisplacement)
                Call GetPipeXSect(pPipe)
                Call GetPipeHeadHoleCoordinates(pHeadhole, pEmbankment_S1, pEmbankment_S2)
                CulvertObj.AddModelFace()
                Dim cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "PIPE"
                For i = 1 To 3
                    Call NewModelPoint(cm, pPipe(i))
                Next i
            Case "RCBC", "RCBC_PRECAST"
                Call GetBoxCulvertCoordinates(p, leftBasePoints, rightBasePoints, dInvert_XDisplacement, dInvert_ZDisplacement, _
                     pEmbankment_S1, pEmbankment_S2)
                Trace.WriteLine("dInvertxdisplacement=" & dInvert_XDisplacement)
                Call GetBoxXSect(pBox)
                Call GetSlabLinkCoordinates(pSlabs)
                Call GetBoxHeadHoleCoords(pHeadhole)
                CulvertObj.AddModelFace()
                Dim cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "BOX"
                For i = 1 To 11
                    Call NewModelPoint(cm, pBox(i))
                Next i
            Case "CSPl.P"
                Call GetPipeCulvertCoordinates(p, dInvert_XDisplacement, dInvert_ZDisplacement)
                Call GetPipeXSect(pPipe)
                Call GetCSPipHeadHoleCoordinates(pHeadhole, pEmbankment_S1, pEmbankment_S2)

                CulvertObj.AddModelFace()
                Dim cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "PIPE"
                For i = 1 To 3
                    Call NewModelPoint(cm, pPipe(i))
                Next i

        End Select
        CulvertObj.LeftHeadwallXDisplacement = 0.0 : CulvertObj.LeftHeadwallZDisplacement = 0.0
        ' The displacement is minus m_SSA times the culvert height. A barrel falling to the right
        ' (m_SSA negative) therefore gives a positive value and shifts the left headwall. Example:
        ' a height of 2.0 with m_SSA of −0.02 gives 0.04.
        If dInvert_XDisplacement > 0.001 Then
            CulvertObj.LeftHeadwallXDisplacement = dInvert_XDisplacement
            Trace.WriteLine("CulvertObj.LeftHeadwallXDisplacement= " & CulvertObj.LeftHeadwallXDisplacement)
            CulvertObj.LeftHeadwallZDisplacement = dInvert_ZDisplacement
        End If
        CulvertObj.RightHeadwallXDisplacement = 0.0 : CulvertObj.RightHeadwallZDisplacement = 0.0
        If dInvert_XDisplacement < -0.001 Then
            CulvertObj.RightHeadwallXDisplacement = dInvert_XDisplacement
            CulvertObj.RightHeadwallZDisplacement = dInvert_ZDisplacement
        End If
    End Sub
    ''' <summary>
    ''' Steps the square distance from the centreline to the next cell. A normal cell steps a full
    ''' pitch of CellGap + ExtWd. While slabs remain, any cell but the first steps only ExtWd −
    ''' LegThick and is flagged as a slab link, and the cell after a slab link steps the same
    ''' reduced distance. slabDone arrives by value; only LocateCell updates the caller's copy.
    ''' </summary>
    Private Sub GetSquareDistanceToCell(ByVal cellNo As Short, ByVal slabDone As Boolean, ByVal slabsLeft As Double, ByRef doSlabLink As Boolean, ByRef dist As Double)
        Trace.WriteLine("Enter GetSquareDistanceToCell")
        If Not slabDone Then
            If slabsLeft = 0 Or cellNo = 1 Then
                dist = dist - (cd.CellGap + cd.ExtWd) ' (cd.CellGap + cd.ExtWd) so that 0.5 of the gap length is kept instead of 0.5 * cd.extwd.
            Else
                dist = dist - (cd.ExtWd - cd.LegThick)
                doSlabLink = True
            End If

        Else
            dist = dist - (cd.ExtWd - cd.LegThick)
        End If
    End Sub
    ''' <summary>
    ''' Places a cell's left origin by offsetting the left invert in plan by (xDist, yDist) at the
    ''' same level. When the culvert was extended on the left, a second origin on the existing
    ''' barrel's left end is placed the same way. For a sloping, skewed RCBC the origin is rebuilt
    ''' in 3D: first dist along the skewed headwall bearing, then back along the culvert by the
    ''' remaining leg d, following the grade. xDist and yDist are then replaced by the offsets
    ''' actually used.
    ''' </summary>
    Private Sub GetLeftCellOrigins(ByVal cellNo As Short, ByRef leftInvertCoord As Point3, ByVal dist As Double, ByVal skewDist As Double, ByRef xDist As Double, ByRef yDist As Double, ByRef leftOrigin As Point3, ByRef leftExistingOrigin As Point3)
        Trace.WriteLine("Enter GetLeftCellOrigins")
        Dim ptmp As Point3, ptmp1 As Point3
        leftOrigin.X = leftInvertCoord.X + xDist
        leftOrigin.Y = leftInvertCoord.Y + yDist
        leftOrigin.Z = leftInvertCoord.Z
        leftExistingOrigin = leftOrigin
        If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
            ptmp1.X = m_MasterPoint.X + Cos(m_CulvertAngle) * m_leftActualPoint(2).X
            ptmp1.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * m_leftActualPoint(2).X
            ptmp1.Z = m_leftActualPoint(2).Z
            leftExistingOrigin.X = ptmp1.X + xDist
            leftExistingOrigin.Y = ptmp1.Y + yDist
            leftExistingOrigin.Z = ptmp1.Z
        End If
        If cd.CulvertType = "RCBC" And cd.SkewNo <> 90 And System.Math.Abs(m_CulvertSlope) > 0.0001 Then
            ptmp = LocatePoint(leftInvertCoord, dist, m_SkewHeadBearing)
            ptmp.Z = leftInvertCoord.Z
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                ptmp1 = LocatePoint(ptmp1, dist, m_SkewHeadBearing)
                ptmp1.Z = m_leftActualPoint(2).Z
            End If
            Dim cp As Short = 1
            ' d is the along-culvert leg √(skewDist² − dist²). Its sign follows the side of the
            ' centreline the cell is on and flips again for skews below 90. Example: dist 2.2 and
            ' skewDist 2.303 give d ≈ 0.68, which equals 2.2 × tan(0.3).
            If skewDist < 0 Then cp = -1
            If cd.SkewNo < 90 Then cp = -cp
            Dim d As Double = Sqrt(skewDist ^ 2 - dist ^ 2) * cp
            leftOrigin = Locate3DPoint(ptmp, d, m_CulvertBearing + PI, -m_VertAng)
            leftExistingOrigin = leftOrigin
            xDist = leftOrigin.X - leftInvertCoord.X
            yDist = leftOrigin.Y - leftInvertCoord.Y
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                leftExistingOrigin = Locate3DPoint(ptmp1, d, m_CulvertBearing + PI, -m_VertAng)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of GetLeftCellOrigins, using the right invert and, in extension mode, section 2's
    ''' right end. xDist and yDist arrive as the left side left them and are not changed here. In
    ''' the sloping, skewed RCBC case the origin steps forward along the culvert bearing, with the
    ''' grade, and the sign of d is reversed.
    ''' </summary>
    Private Sub GetRightCellOrigins(ByVal cellNo As Short, ByRef rightInvertCoord As Point3, ByVal dist As Double, ByVal skewDist As Double, ByVal xDist As Double, ByVal yDist As Double, ByRef rightOrigin As Point3, ByRef rightExistingOrigin As Point3)
        Trace.WriteLine("Enter GetRightCellOrigins")
        Dim ptmp As Point3, ptmp1 As Point3
        rightOrigin.X = rightInvertCoord.X + xDist
        rightOrigin.Y = rightInvertCoord.Y + yDist
        rightOrigin.Z = rightInvertCoord.Z
        rightExistingOrigin = rightOrigin
        If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
            ptmp1.X = m_MasterPoint.X + Cos(m_CulvertAngle) * m_rightActualPoint(2).X
            ptmp1.Y = m_MasterPoint.Y + Sin(m_CulvertAngle) * m_rightActualPoint(2).X
            ptmp1.Z = m_rightActualPoint(2).Z
            Trace.WriteLine("ptmpright.x=" & ptmp1.X)
            Trace.WriteLine("ptmpright.y=" & ptmp1.Y)
            Trace.WriteLine("ptmpright.Z=" & ptmp1.Z)

            rightExistingOrigin.X = ptmp1.X + xDist
            rightExistingOrigin.Y = ptmp1.Y + yDist
            rightExistingOrigin.Z = ptmp1.Z

        End If
        If cd.CulvertType = "RCBC" And cd.SkewNo <> 90 And System.Math.Abs(m_CulvertSlope) > 0.0001 Then
            ptmp = LocatePoint(rightInvertCoord, dist, m_SkewHeadBearing)
            ptmp.Z = rightInvertCoord.Z
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                ptmp1 = LocatePoint(ptmp1, dist, m_SkewHeadBearing)
                ptmp1.Z = m_rightActualPoint(2).Z
            End If
            Dim cp As Short = 1
            If skewDist < 0 Then cp = -1
            If cd.SkewNo < 90 Then cp = -cp
            Dim d As Double = Sqrt(skewDist ^ 2 - dist ^ 2) * -cp
            rightOrigin = Locate3DPoint(ptmp, d, m_CulvertBearing, m_VertAng)
            rightExistingOrigin = rightOrigin
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                rightExistingOrigin = Locate3DPoint(ptmp1, d, m_CulvertBearing, m_VertAng)
            End If

        End If
    End Sub
    Private Sub LocateCell(ByVal cellNo As Short, ByRef p() As Point3, ByRef pHeadHole() As Point3, ByRef leftOrigin As Point3, ByRef rightOrigin As Point3, ByRef pEmbankment_S1 As Point3, ByRef pEmbankment_S2 As Point3, ByRef leftExistingOrigin As Point3, ByRef rightExistingOrigin As Point3, ByRef leftHeadCoord As Point3, ByRef rightHeadCoord As Point3, ByRef leftExistingHeadCoord As Point3, ByRef rightExistingHeadCoord As Point3, ByRef leftBasePoints() As Point3, ByRef rightBasePoints() As Point3, ByVal xDist As Double, ByVal yDist As Double, ByRef do_SlabLink As Boolean, ByRef slabs_left As Short, ByRef slab_done As Boolean)
        ' --    creates model faces for cell, headholes and embankments
        Trace.WriteLine("Enter locateCell")
        ' For boxes, a flagged slab-link iteration builds slab-link faces instead of a cell, uses
        ' up one slab, and marks slab_done so the next cell steps the reduced distance. A normal
        ' box cell also records its base-slab corners for the new work and, when extending, for
        ' the existing barrel.
        Select Case cd.CulvertType
            Case "RCP", "RCP_PRECAST"
                Call CreateRCPModels(cellNo, p, leftOrigin, rightOrigin, pHeadHole, pEmbankment_S1, pEmbankment_S2, leftExistingOrigin, rightExistingOrigin)
            Case "RCBC", "RCBC_PRECAST"
                If do_SlabLink Then
                    Call CreateSlablinkModels(cellNo, leftHeadCoord, rightHeadCoord, xDist, yDist, pHeadHole, leftOrigin, rightOrigin, leftExistingHeadCoord, rightExistingHeadCoord)
                    do_SlabLink = False : slabs_left = slabs_left - 1 : slab_done = True
                Else
                    Call CreateRCBCModels(cellNo, p, pHeadHole, leftOrigin, rightOrigin, pEmbankment_S1, pEmbankment_S2, leftExistingOrigin, rightExistingOrigin)
                    Call SaveBasePoints(leftBasePoints, rightBasePoints, leftOrigin, rightOrigin, cellNo, p_BaseTopLW1, p_BaseTopLSwing, p_BaseTopLW2, p_BaseTopRW1, p_BaseTopRSwing, p_BaseTopRW2)
                    If cd.AddToCulvert Then
                        Call SaveBasePoints(leftBasePoints, rightBasePoints, leftExistingOrigin, rightExistingOrigin, cellNo, p_BaseExistTopLW1, p_BaseExistTopLSwing, p_BaseExistTopLW2, p_BaseExistTopRW1, p_BaseExistTopRSwing, p_BaseExistTopRW2)

                    End If
                    slab_done = False
                End If
            Case "CSPl.P"
                Call CreateCSPIPModels(cellNo, p, leftOrigin, rightOrigin, pHeadHole, pEmbankment_S1, pEmbankment_S2, leftExistingOrigin, rightExistingOrigin)
        End Select

    End Sub

    ''' <summary>
    ''' Builds the box cell outline relative to its origin on the invert. Y runs across the cell,
    ''' and heights are applied square to the grade through (−m_SSA, m_CSA). Points 1–6 trace the
    ''' inside face with corner chamfers of one leg thickness, 7–10 the outside, and 11 closes the
    ''' ring. Base-slab corners reach FrontBaseOh along the barrel and BaseOH sideways past each
    ''' outside wall; points 2 and 3 sit t25 past the walls instead.
    ''' </summary>
    Private Sub GetBoxCulvertCoordinates(ByRef p() As Point3, ByRef leftBasePoints() As Point3, ByRef rightBasePoints() As Point3, ByRef dInvert_XDisplacement As Double, ByRef dInvert_ZDisplacement As Double, ByRef pEmbankment_S1 As Point3, ByRef pEmbankment_S2 As Point3)
        Dim ptmp As Point3, t25 As Double
        If cd.IsCulvertLarge Then
            t25 = 0.2
        Else
            t25 = 0.175
        End If
        p(1).X = 0.0 : p(1).Y = cd.ExtWd / 2 - cd.LegThick : p(1).Z = 0.0
        p(2) = p(1) : ptmp = p(1)
        ptmp.X = p(2).X - cd.IntHt * m_SSA : ptmp.Z = p(2).Z + cd.IntHt * m_CSA
        p(2).X = p(2).X - (cd.IntHt - cd.LegThick) * m_SSA : p(2).Z = p(2).Z + (cd.IntHt - cd.LegThick) * m_CSA

        p(3) = ptmp : p(3).Y = p(3).Y - cd.LegThick
        ptmp.Y = ptmp.Y - (cd.ExtWd - 2 * cd.LegThick)
        p(4) = ptmp : p(4).Y = p(4).Y + cd.LegThick
        p(6) = p(1) : p(6).Y = -(cd.ExtWd / 2 - cd.LegThick)
        p(5) = p(6) : p(5).X = p(5).X - (cd.IntHt - cd.LegThick) * m_SSA : p(5).Z = p(5).Z + (cd.IntHt - cd.LegThick) * m_CSA
        p(7) = p(6) : p(7).Y = p(7).Y - cd.LegThick
        leftBasePoints(4) = p(7)
        leftBasePoints(4).X = leftBasePoints(4).X - cd.FrontBaseOh * m_CSA : leftBasePoints(4).Y = leftBasePoints(4).Y - cd.BaseOH
        leftBasePoints(4).Z = leftBasePoints(4).Z - cd.FrontBaseOh * m_SSA
        rightBasePoints(4) = p(7)
        rightBasePoints(4).X = rightBasePoints(4).X + cd.FrontBaseOh * m_CSA : rightBasePoints(4).Y = rightBasePoints(4).Y - cd.BaseOH
        rightBasePoints(4).Z = rightBasePoints(4).Z + cd.FrontBaseOh * m_SSA
        leftBasePoints(3) = leftBasePoints(4) : leftBasePoints(3).Y = leftBasePoints(3).Y - t25 + cd.BaseOH
        rightBasePoints(3) = rightBasePoints(4) : rightBasePoints(3).Y = rightBasePoints(3).Y - t25 + cd.BaseOH
        p(8) = p(7) : p(8).X = p(8).X - (cd.IntHt + cd.DeckThick) * m_SSA : p(8).Z = p(8).Z + (cd.IntHt + cd.DeckThick) * m_CSA

        ' Invert displacement for the headwalls. The Z part equals H·m_SSA²/m_CSA for H = IntHt +
        ' DeckThick; for example, H = 2.0 on a 0.02 grade gives about 0.0008.
        dInvert_XDisplacement = p(8).X
        dInvert_ZDisplacement = ((cd.IntHt + cd.DeckThick) / m_CSA) - (cd.IntHt + cd.DeckThick) * m_CSA
        ' Embankment side points sit BackfillCov outside each outer wall and BackfillCov above the
        ' culvert top.
        pEmbankment_S2 = p(7)
        pEmbankment_S2.X = pEmbankment_S2.X - (cd.IntHt + cd.DeckThick + cd.BackfillCov) * m_SSA : pEmbankment_S2.Y = pEmbankment_S2.Y - cd.BackfillCov : pEmbankment_S2.Z = pEmbankment_S2.Z + (cd.IntHt + cd.DeckThick + cd.BackfillCov) * m_CSA
        pEmbankment_S1 = pEmbankment_S2 : pEmbankment_S1.Y = pEmbankment_S1.Y + (cd.ExtWd + 2 * cd.BackfillCov)
        p(9) = p(8) : p(9).Y = p(9).Y + cd.ExtWd
        p(10) = p(1) : p(10).Y = cd.ExtWd / 2
        leftBasePoints(1) = p(10)
        leftBasePoints(1).X = leftBasePoints(1).X - cd.FrontBaseOh * m_CSA : leftBasePoints(1).Y = leftBasePoints(1).Y + cd.BaseOH
        leftBasePoints(1).Z = leftBasePoints(1).Z - cd.FrontBaseOh * m_SSA
        rightBasePoints(1) = p(10)
        rightBasePoints(1).X = rightBasePoints(1).X + cd.FrontBaseOh * m_CSA : rightBasePoints(1).Y = rightBasePoints(1).Y + cd.BaseOH
        rightBasePoints(1).Z = rightBasePoints(1).Z + cd.FrontBaseOh * m_SSA
        leftBasePoints(2) = leftBasePoints(1) : leftBasePoints(2).Y = leftBasePoints(2).Y + t25 - cd.BaseOH
        rightBasePoints(2) = rightBasePoints(1) : rightBasePoints(2).Y = rightBasePoints(2).Y + t25 - cd.BaseOH
        p(11) = p(1)

    End Sub
    Private Sub GetBoxXSect(ByRef p() As Point3)
        ' --    creates x-section from (0,0) in the order of a coordinate sequence and then duplicates the last point to complete the sequence

        p(1).X = 0.0 : p(1).Y = 0.0 : p(1).Z = 0.0
        ' Outline in the section plane, with X across and Y up, and the origin at the inside
        ' bottom of one wall. Inside faces are at 0 and ExtWd − 2·LegThick, top corners are
        ' chamfered by one leg thickness, and outside faces are one leg thickness further out.
        ' Example: ExtWd 2.4, LegThick 0.2, IntHt 1.5 and DeckThick 0.25 give an inside width of
        ' 2.0 and an outside height of 1.75.
        p(2).X = 0.0 : p(2).Y = cd.IntHt - cd.LegThick
        p(3).X = cd.LegThick : p(3).Y = cd.IntHt
        p(4).X = cd.ExtWd - 3 * cd.LegThick : p(4).Y = cd.IntHt
        p(5).X = cd.ExtWd - 2 * cd.LegThick : p(5).Y = cd.IntHt - cd.LegThick
        p(6).X = cd.ExtWd - 2 * cd.LegThick : p(6).Y = 0.0
        p(7).X = cd.ExtWd - cd.LegThick : p(7).Y = 0.0
        p(8).X = cd.ExtWd - cd.LegThick : p(8).Y = cd.IntHt + cd.DeckThick
        p(9).X = -cd.LegThick : p(9).Y = cd.IntHt + cd.DeckThick
        p(10).X = -cd.LegThick : p(10).Y = 0.0
        p(11) = p(1)

    End Sub
    ''' <summary>
    ''' Four-point opening for a box cell: the outside walls at ±ExtWd/2 on the invert, and the
    ''' culvert top square to the grade. The array is resized to 4 with index 0 left unfilled,
    ''' matching the 1-based loops that read it.
    ''' </summary>
    Private Sub GetBoxHeadHoleCoords(ByRef pHeadHole() As Point3)

        Dim ptmp As Point3
        ReDim Preserve pHeadHole(4)
        pHeadHole(1).X = 0.0 : pHeadHole(1).Y = cd.ExtWd / 2 : pHeadHole(1).Z = 0.0
        pHeadHole(2) = pHeadHole(1)
        pHeadHole(2).X = pHeadHole(2).X - (cd.IntHt + cd.DeckThick) * m_SSA : pHeadHole(2).Z = pHeadHole(2).Z + (cd.IntHt + cd.DeckThick) * m_CSA
        pHeadHole(4).X = 0.0 : pHeadHole(4).Y = -cd.ExtWd / 2 : pHeadHole(4).Z = 0.0
        pHeadHole(3) = pHeadHole(4)
        pHeadHole(3).X = pHeadHole(3).X - (cd.IntHt + cd.DeckThick) * m_SSA : pHeadHole(3).Z = pHeadHole(3).Z + (cd.IntHt + cd.DeckThick) * m_CSA

    End Sub
    ''' <summary>
    ''' Slab-link rectangle relative to a cell centre: its bottom at the culvert top, its top one
    ''' slab thickness higher, SlabWd wide, and closed by repeating the first point.
    ''' </summary>
    Private Sub GetSlabLinkCoordinates(ByRef p() As Point3)
        ' -- offset y from centreline of cell by SlabWd / 2
        p(1).X = -(cd.IntHt + cd.DeckThick) * m_SSA : p(1).Y = cd.SlabWd / 2 : p(1).Z = (cd.IntHt + cd.DeckThick) * m_CSA
        p(2).X = -(cd.IntHt + cd.DeckThick + cd.SlabThick) * m_SSA : p(2).Y = cd.SlabWd / 2 : p(2).Z = (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
        p(3) = p(2) : p(3).Y = p(3).Y - cd.SlabWd
        p(4) = p(1) : p(4).Y = p(4).Y - cd.SlabWd
        p(5) = p(1)

    End Sub


#Region " GetPipeCoordinates "

    ''' <summary>
    ''' Three profile points for a pipe cell, square to the grade: the centre at ExtWd/2 − DeckThick
    ''' above the invert, the invert at the origin, and a point DeckThick below it. The displacement
    ''' uses the height ExtWd − DeckThick. Example: ExtWd 1.05, DeckThick 0.075 and m_SSA 0.02 give
    ''' −0.0195 in X.
    ''' </summary>
    Private Sub GetPipeCulvertCoordinates(ByRef p() As Point3, ByRef dInvert_XDisplacement As Double, ByRef dInvert_ZDisplacement As Double)
        dInvert_XDisplacement = -(cd.ExtWd - cd.DeckThick) * m_SSA
        dInvert_ZDisplacement = ((cd.ExtWd - cd.DeckThick) / m_CSA) - (cd.ExtWd - cd.DeckThick) * m_CSA
        p(1).X = -(cd.ExtWd / 2 - cd.DeckThick) * m_SSA : p(1).Y = 0.0 : p(1).Z = (cd.ExtWd / 2 - cd.DeckThick) * m_CSA
        p(2).X = 0.0 : p(2).Y = 0.0 : p(2).Z = 0.0
        p(3).X = cd.DeckThick * m_SSA : p(3).Y = 0.0 : p(3).Z = -cd.DeckThick * m_CSA

    End Sub
    ''' <summary>
    ''' The same three points in the cross-section plane: centre height, invert and the point below
    ''' it, all measured in Y.
    ''' </summary>
    Private Sub GetPipeXSect(ByRef p() As Point3)
        p(1).X = 0.0 : p(1).Y = cd.ExtWd / 2 - cd.DeckThick : p(1).Z = 0.0
        p(2).X = 0.0 : p(2).Y = 0.0 : p(2).Z = 0.0

        p(3).X = 0.0 : p(3).Y = -cd.DeckThick : p(3).Z = 0.0

    End Sub
    ''' <summary>
    ''' Builds the corrugated-pipe opening and embankment side points. The ring has 32 points of
    ''' radius ExtWd/2 around the pipe centre, starting at angle PI, and the array grows one element
    ''' at a time from index 0. Each point moves from the drawing plane into the cell frame by an
    ''' axis swap (X from Z, Y from −X, Z from Y), then its height is rotated by the vertical angle
    ''' so the ring tilts with the grade.
    ''' </summary>
    Private Sub GetCSPipHeadHoleCoordinates(ByRef pHeadHole() As Point3, ByRef pEmbankment_S1 As Point3, ByRef pEmbankment_S2 As Point3)
        Trace.WriteLine("Enter Get_CSPipe_Headhole_coordinates")
        Dim pEndcap As Point3, pRotated As Point3, pDup As Point3, pc As Point3, ang As Double, cap_thickness As Double
        Dim i As Short, j As Short, pCL As Point3
        ReDim Preserve pHeadHole(0)
        cap_thickness = cd.CSPIPOverlayCoverHelical
        ' Style 2 uses the nestable cover thickness; every other style keeps the helical one.
        If cd.CSPIPStyle = 2 Then
            cap_thickness = cd.CSPIPOverlayCoverNestable
        End If
        pEndcap.X = 0.0 : pEndcap.Y = 0.0 : pEndcap.Z = 0.0
        pCL.X = 0.0 : pCL.Y = cd.ExtWd / 2 - cd.DeckThick : pCL.Z = 0.0
        pc = LocatePoint(pCL, cd.ExtWd / 2 + cap_thickness, 0)
        ' Embankment points lie 1.5·ExtWd either side of a point ExtWd/2 plus the cap thickness
        ' from the pipe centre.
        pEmbankment_S1 = LocatePoint(pc, cd.ExtWd + cd.ExtWd / 2, -PI / 2)  ' angle PI/2 lies with X-Axis toward left, and Y-Axis towards top half of screen
        pEmbankment_S2 = LocatePoint(pc, cd.ExtWd + cd.ExtWd / 2, PI / 2)
        ang = PI
        i = 32
        For j = 1 To i
            ReDim Preserve pHeadHole(UBound(pHeadHole) + 1)
            pHeadHole(j) = LocatePoint(pCL, cd.ExtWd / 2, ang)
            ang = ang + 2 * PI / i

        Next

        For j = 1 To i

            pDup = pHeadHole(j)
            pHeadHole(j).X = pDup.Z
            pHeadHole(j).Y = -pDup.X
            pHeadHole(j).Z = pDup.Y
        Next
        pDup = pEmbankment_S1
        pEmbankment_S1.X = pDup.Z
        pEmbankment_S1.Y = -pDup.X
        pEmbankment_S1.Z = pDup.Y
        pDup = pEmbankment_S2
        pEmbankment_S2.X = pDup.Z
        pEmbankment_S2.Y = -pDup.X
        pEmbankment_S2.Z = pDup.Y
        ' Only the height takes part in the rotation: the point's X and Z are taken from the
        ' rotated (0, height, 0).
        For j = 1 To i
            pRotated.X = 0.0
            pRotated.Y = pHeadHole(j).Z
            pRotated.Z = 0.0
            pDup = Rotate3DPoint(m_VertAng, 0.0, pEndcap, pRotated)
            pHeadHole(j).X = pDup.X
            pHeadHole(j).Z = pDup.Y
            pc = LocatePoint(pEndcap, pRotated.Y, m_VertAng)
        Next j
        pRotated.X = 0.0
        pRotated.Y = pEmbankment_S1.Z
        pRotated.Z = 0.0
        pDup = Rotate3DPoint(m_VertAng, 0.0, pEndcap, pRotated)
        pEmbankment_S1.X = pDup.X
        pEmbankment_S1.Z = pDup.Y
        pRotated.X = 0.0
        pRotated.Y = pEmbankment_S2.Z
        pRotated.Z = 0.0
        pDup = Rotate3DPoint(m_VertAng, 0.0, pEndcap, pRotated)
        pEmbankment_S2.X = pDup.X
        pEmbankment_S2.Z = pDup.Y

    End Sub
    ''' <summary>
    ''' Same ring and frame change as the corrugated version, but with different embankment points.
    ''' On a circle enlarged by RCPOverlayCov, rays from the points at angles 7PI/4 and PI/4 are
    ''' intersected with rays from the angle-0 point, giving one side point on each side.
    ''' </summary>
    Private Sub GetPipeHeadHoleCoordinates(ByRef pHeadHole() As Point3, ByRef pEmbankment_S1 As Point3, ByRef pEmbankment_S2 As Point3)
        Trace.WriteLine("Enter Get_Pipe_Headhole_coordinates")
        Dim PtInter_Temp As Point3, pEndcap As Point3, pRotated As Point3, pDup As Point3, pc As Point3, HostBearing As Double, ang As Double
        Dim i As Short, j As Short
        ReDim Preserve pHeadHole(0)
        pEndcap.X = 0.0 : pEndcap.Y = 0.0 : pEndcap.Z = 0.0
        pc.X = 0.0 : pc.Y = cd.ExtWd / 2 - cd.DeckThick : pc.Z = 0.0
        Dim p1 = LocatePoint(pc, cd.ExtWd / 2 + cd.RCPOverlayCov, PI / 4 * 7)
        Dim p2 = LocatePoint(pc, cd.ExtWd / 2 + cd.RCPOverlayCov, PI / 4)
        Dim Pm1 = LocatePoint(pc, cd.ExtWd / 2 + cd.RCPOverlayCov, 0)
        Dim fOK = LBLBIntersect(p1, PI / 4, Pm1, PI / 2 * 3, pEmbankment_S1)
        fOK = LBLBIntersect(p2, PI / 4 * 7, Pm1, PI / 2, pEmbankment_S2)
        ang = PI
        i = 32
        For j = 1 To i
            ReDim Preserve pHeadHole(UBound(pHeadHole) + 1)
            pHeadHole(j) = LocatePoint(pc, cd.ExtWd / 2, ang)
            ang = ang + 2 * PI / i

        Next

        For j = 1 To i

            pDup = pHeadHole(j)
            pHeadHole(j).X = pDup.Z
            pHeadHole(j).Y = -pDup.X
            pHeadHole(j).Z = pDup.Y
        Next
        pDup = pEmbankment_S1
        pEmbankment_S1.X = pDup.Z
        pEmbankment_S1.Y = -pDup.X
        pEmbankment_S1.Z = pDup.Y
        pDup = pEmbankment_S2
        pEmbankment_S2.X = pDup.Z
        pEmbankment_S2.Y = -pDup.X
        pEmbankment_S2.Z = pDup.Y
        For j = 1 To i
            pRotated.X = 0.0
            pRotated.Y = pHeadHole(j).Z
            pRotated.Z = 0.0
            pDup = Rotate3DPoint(m_VertAng, 0.0, pEndcap, pRotated)
            pHeadHole(j).X = pDup.X
            pHeadHole(j).Z = pDup.Y
            PtInter_Temp = LocatePoint(pEndcap, pRotated.Y, m_VertAng)
        Next j
        pRotated.X = 0.0
        pRotated.Y = pEmbankment_S1.Z
        pRotated.Z = 0.0
        pDup = Rotate3DPoint(m_VertAng, 0.0, pEndcap, pRotated)
        pEmbankment_S1.X = pDup.X
        pEmbankment_S1.Z = pDup.Y
        pRotated.X = 0.0
        pRotated.Y = pEmbankment_S2.Z
        pRotated.Z = 0.0
        pDup = Rotate3DPoint(m_VertAng, 0.0, pEndcap, pRotated)
        pEmbankment_S2.X = pDup.X
        pEmbankment_S2.Z = pDup.Y

    End Sub
#End Region

    ''' <summary>
    ''' Finds where the design profile is cut at the left headwall, defaulting to no trim (segment
    ''' 1, first point). The first pass checks each segment reaching past the headwall back, using a
    ''' bearing-0 ray from the batter bottom. A hit above the headwall top keeps the default, a hit
    ''' between bottom and top becomes the cut, and a hit below the bottom moves on to the second
    ''' pass. ISeg is the index of the cut segment's first point.
    ''' </summary>
    Private Sub TrimLeftBatter(ByRef Bot As Point3, ByRef Top As Point3, ByRef OppEnd As Point3, ByRef ISeg As Short, ByRef PtInter As Point3)
        Dim i As Short, ptBat As Point3, p1, p2 As Point3, dBear As Double, IntReq, TrueInt As Boolean
        Dim ptTemp As Point3

        ISeg = 1
        PtInter.X = XSectObj(1).X : PtInter.Z = XSectObj(1).Z

        ptBat.X = Top.X : ptBat.Y = Top.Z
        For i = 1 To XSectObj.NoOfDesignPoints
            If XSectObj(i).X > ptBat.X Then
                If i < 2 Then
                    Exit For
                End If
                p1.X = XSectObj(i - 1).X : p1.Y = XSectObj(i - 1).Z
                p2.X = XSectObj(i).X : p2.Y = XSectObj(i).Z
                dBear = 0.0

                IntReq = LSLBIntersect(p1, p2, Bot, dBear, ptTemp) ' determine if batter is found in front of land
                If IntReq Then
                    ' A 0.001 tolerance is allowed at both the top and the bottom of the batter.
                    If ptTemp.Y > ptBat.Y + 0.001 Then
                        Exit Sub
                    Else
                        If ptTemp.Y < Bot.Y - 0.001 Then
                            Exit For
                        Else
                            PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i - 1
                            Exit Sub
                        End If
                    End If
                End If
            End If

        Next i

        ' Second pass: the profile lies below the batter bottom, so the straddling segment is
        ' intersected with the line from the batter bottom toward the far headwall. Only a true
        ' crossing not left of the bottom by more than 0.001 becomes the cut; either way the
        ' search stops at this segment.
        For i = 1 To XSectObj.NoOfDesignPoints
            If XSectObj(i).X > ptBat.X Then ' the land is behind the batter
                If i < 2 Then
                    Exit Sub
                Else
                    p1.X = XSectObj(i - 1).X : p1.Y = XSectObj(i - 1).Z ' the two design points that flank the batter
                    p2.X = XSectObj(i).X : p2.Y = XSectObj(i).Z

                    IntReq = LSLSTrueIntersect(p1, p2, Bot, OppEnd, ptTemp, TrueInt)
                    If IntReq And TrueInt Then
                        If ptTemp.X < Bot.X - 0.001 Then
                            Exit Sub
                        Else

                            PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i - 1
                            Exit For
                        End If
                    End If
                    Exit For
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Mirror of TrimLeftBatter, scanning from the last design point down and defaulting to the
    ''' last segment and last point. Its second pass rejects a crossing that is not left of the
    ''' batter bottom by 0.001. ISeg is the lower index i of the cut segment.
    ''' </summary>
    Private Sub TrimRightBatter(ByRef Bot As Point3, ByRef Top As Point3, ByRef OppEnd As Point3, ByRef ISeg As Short, ByRef PtInter As Point3)
        Dim i As Short, ptBat As Point3, p1 As Point3, p2 As Point3
        Dim dBear As Double, IntReq, TrueInt As Boolean
        Dim ptTemp As Point3
        ISeg = XSectObj.NoOfDesignPoints - 1
        PtInter.X = XSectObj(XSectObj.NoOfDesignPoints).X : PtInter.Z = XSectObj(XSectObj.NoOfDesignPoints).Z

        ptBat.X = Top.X : ptBat.Y = Top.Z
        For i = XSectObj.NoOfDesignPoints To 1 Step -1
            If XSectObj(i).X < ptBat.X Then ' middle of land is in front of batter
                If i = XSectObj.NoOfDesignPoints Then
                    Exit For
                Else
                    p1.X = XSectObj(i + 1).X : p1.Y = XSectObj(i + 1).Z
                    p2.X = XSectObj(i).X : p2.Y = XSectObj(i).Z
                    dBear = 0.0
                    IntReq = LSLBIntersect(p1, p2, Bot, dBear, ptTemp) ' determine if batter is found beyond land
                    If IntReq Then
                        If ptTemp.Y > ptBat.Y + 0.001 Then
                            Exit Sub
                        Else
                            If ptTemp.Y < Bot.Y - 0.001 Then
                                Exit For
                            Else
                                PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        Next i
        For i = XSectObj.NoOfDesignPoints To 1 Step -1
            If XSectObj(i).X < ptBat.X Then ' land is beyond the batter
                If i = XSectObj.NoOfDesignPoints Then
                    Exit Sub
                Else
                    p1.X = XSectObj(i + 1).X : p1.Y = XSectObj(i + 1).Z ' sets p1 and p2 as the two designpoints flanking the batter
                    p2.X = XSectObj(i).X : p2.Y = XSectObj(i).Z
                    IntReq = LSLSTrueIntersect(p1, p2, Bot, OppEnd, ptTemp, TrueInt)
                    If IntReq = True And TrueInt Then
                        If ptTemp.X > Bot.X - 0.001 Then
                            Exit Sub
                        Else
                            PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i
                            Exit For
                        End If
                    End If
                    Exit For
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Builds a slab link between two box cells at both culvert ends. It adds an end rectangle at
    ''' each headwall position, plus one at each existing-barrel end when extended on that side, two
    ''' side faces, a top, a bottom, and one head hole per end. Heights are IntHt + DeckThick and
    ''' the slab thickness scaled by m_CSA, and the half width is split into plan X and Y along the
    ''' alignment.
    ''' </summary>
    Private Sub CreateSlablinkModels(ByVal cellNo As Short, ByRef LeftHeadCoord As Point3, ByRef RightHeadCoord As Point3, ByRef xDist As Double, ByRef yDist As Double, ByRef pHeadHole() As Point3, ByRef LeftOrigin As Point3, ByRef RightOrigin As Point3, ByRef LeftExistingHeadCoord As Point3, ByRef RightExistingHeadCoord As Point3)
        Dim kk As Integer, ptmp As Point3, slabLeft As Point3, slabRight As Point3, btmp As Point3, atmp As Point3
        Dim ExtDist As Double, Depth As Double, Width As Double
        Dim p(5) As Point3, pHole(5) As Point3, pNew(5) As Point3, pNewExist(5) As Point3, pnewexistHead(5) As Point3, pnewHead(5) As Point3
        Dim ptmphead As Point3, ptmpHeadExist As Point3
        ' pHole is resized to match pHeadHole so every hole point has a slot.
        ReDim Preserve pHole(UBound(pHeadHole))
        slabLeft.X = LeftHeadCoord.X + xDist
        slabLeft.Y = LeftHeadCoord.Y + yDist
        slabLeft.Z = LeftHeadCoord.Z
        ExtDist = cd.SlabWd / 2 ' distance from culvert centre connection
        ' On a skew the half width is measured along the headwall; for example, SlabWd 1.0 at 0.3
        ' rad gives 0.5 / 0.9553 ≈ 0.523.
        If cd.Skewed Then ExtDist = cd.SlabWd / 2 / Cos(cd.SkewAngle) ' to make true square width at centre of culvert

        Width = ExtDist * Cos(m_AlignmentAngle) : Depth = ExtDist * Sin(m_AlignmentAngle)
        p(1).X = slabLeft.X + Width : p(1).Y = slabLeft.Y + Depth : p(1).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick) * m_CSA
        p(2).X = slabLeft.X + Width : p(2).Y = slabLeft.Y + Depth : p(2).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
        p(3).X = slabLeft.X - Width : p(3).Y = slabLeft.Y - Depth : p(3).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
        p(4).X = slabLeft.X - Width : p(4).Y = slabLeft.Y - Depth : p(4).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick) * m_CSA
        p(5).X = slabLeft.X + Width : p(5).Y = slabLeft.Y + Depth : p(5).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick) * m_CSA
        CulvertObj.AddModelFace()
        Dim cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "SlabLink_L_" & cellNo
        For kk = 1 To 5
            Call NewModelPoint(cm, p(kk))
        Next kk
        CulvertObj.AddLeftHeadHole()
        Dim cmheadhole = CulvertObj.LeftHeadHole(CulvertObj.NoOfLeftHeadHoles)
        For kk = 1 To UBound(pHeadHole)
            pHole(kk).X = LeftOrigin.X + pHeadHole(kk).X : pHole(kk).Y = LeftOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = LeftOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        ' lines for old culvert
        If cd.AddToCulvert And cs.ActualLength_Left > 0.0 Then
            slabLeft.X = LeftExistingHeadCoord.X + xDist
            slabLeft.Y = LeftExistingHeadCoord.Y + yDist

            slabLeft.Z = LeftExistingHeadCoord.Z
            pNewExist(1).X = slabLeft.X + Width : pNewExist(1).Y = slabLeft.Y + Depth : pNewExist(1).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick) * m_CSA
            pNewExist(2).X = slabLeft.X + Width : pNewExist(2).Y = slabLeft.Y + Depth : pNewExist(2).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
            pNewExist(3).X = slabLeft.X - Width : pNewExist(3).Y = slabLeft.Y - Depth : pNewExist(3).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
            pNewExist(4).X = slabLeft.X - Width : pNewExist(4).Y = slabLeft.Y - Depth : pNewExist(4).Z = slabLeft.Z + (cd.IntHt + cd.DeckThick) * m_CSA

            pNewExist(5) = pNewExist(1)
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "SlabLink_Existing_L_" & cellNo

            For kk = 1 To 5
                Call NewModelPoint(cm, pNewExist(kk))
            Next kk

        End If



        slabRight.X = RightHeadCoord.X + xDist
        slabRight.Y = RightHeadCoord.Y + yDist
        slabRight.Z = RightHeadCoord.Z
        pNew(1).X = slabRight.X + Width : pNew(1).Y = slabRight.Y + Depth : pNew(1).Z = slabRight.Z + (cd.IntHt + cd.DeckThick) * m_CSA
        pNew(2).X = slabRight.X + Width : pNew(2).Y = slabRight.Y + Depth : pNew(2).Z = slabRight.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
        pNew(3).X = slabRight.X - Width : pNew(3).Y = slabRight.Y - Depth : pNew(3).Z = slabRight.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
        pNew(4).X = slabRight.X - Width : pNew(4).Y = slabRight.Y - Depth : pNew(4).Z = slabRight.Z + (cd.IntHt + cd.DeckThick) * m_CSA
        pNew(5).X = slabRight.X + Width : pNew(5).Y = slabRight.Y + Depth : pNew(5).Z = slabRight.Z + (cd.IntHt + cd.DeckThick) * m_CSA
        CulvertObj.AddModelFace()
        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "SlabLink_R_" & cellNo
        For kk = 1 To 5
            Call NewModelPoint(cm, pNew(kk))
        Next kk

        CulvertObj.AddRightHeadHole()
        cmheadhole = CulvertObj.RightHeadHole(CulvertObj.NoOfRightHeadHoles)
        For kk = 1 To UBound(pHeadHole)
            pHole(kk).X = RightOrigin.X + pHeadHole(kk).X : pHole(kk).Y = RightOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = RightOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        If cd.AddToCulvert And cs.ActualLength_Right > 0.0 Then
            ptmpHeadExist.X = RightExistingHeadCoord.X + xDist
            ptmpHeadExist.Y = RightExistingHeadCoord.Y + yDist
            ptmpHeadExist.Z = RightExistingHeadCoord.Z

            pnewexistHead(1).X = ptmpHeadExist.X + Width : pnewexistHead(1).Y = ptmpHeadExist.Y + Depth : pnewexistHead(1).Z = ptmpHeadExist.Z + (cd.IntHt + cd.DeckThick) * m_CSA
            pnewexistHead(2).X = ptmpHeadExist.X + Width : pnewexistHead(2).Y = ptmpHeadExist.Y + Depth : pnewexistHead(2).Z = ptmpHeadExist.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
            pnewexistHead(3).X = ptmpHeadExist.X - Width : pnewexistHead(3).Y = ptmpHeadExist.Y - Depth : pnewexistHead(3).Z = ptmpHeadExist.Z + (cd.IntHt + cd.DeckThick + cd.SlabThick) * m_CSA
            pnewexistHead(4).X = ptmpHeadExist.X - Width : pnewexistHead(4).Y = ptmpHeadExist.Y - Depth : pnewexistHead(4).Z = ptmpHeadExist.Z + (cd.IntHt + cd.DeckThick) * m_CSA
            pnewexistHead(5) = pnewexistHead(1)

            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "SlabLink_Existing_R_" & cellNo

            For kk = 1 To 5
                Call NewModelPoint(cm, pnewexistHead(kk))
            Next kk
        End If
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "SlabLink_S1_" & cellNo
        ' Side faces join matching corners of the left and right rectangles. S2 is written from
        ' the fifth point back to the first, reversing its point order relative to S1.
        pnewHead(1) = p(1) : pnewHead(2) = pNew(1) : pnewHead(3) = pNew(2) : pnewHead(4) = p(2) : pnewHead(5) = pnewHead(1)

        For kk = 1 To 5
            Call NewModelPoint(cm, pnewHead(kk))
        Next kk


        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "SlabLink_S2_" & cellNo
        pnewHead(1) = p(4) : pnewHead(2) = pNew(4) : pnewHead(3) = pNew(3) : pnewHead(4) = p(3) : pnewHead(5) = pnewHead(1)
        For kk = 5 To 1 Step -1
            Call NewModelPoint(cm, pnewHead(kk))
        Next kk
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "SlabLink_TOP_" & cellNo
        pnewHead(1) = p(2) : pnewHead(2) = pNew(2) : pnewHead(3) = pNew(3) : pnewHead(4) = p(3) : pnewHead(5) = pnewHead(1)
        For kk = 1 To 5
            Call NewModelPoint(cm, pnewHead(kk))
        Next kk
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "SlabLink_BOTTOM_" & cellNo
        pnewHead(1) = p(1) : pnewHead(2) = pNew(1) : pnewHead(3) = pNew(4) : pnewHead(4) = p(4) : pnewHead(5) = pnewHead(1)
        For kk = 1 To 5
            Call NewModelPoint(cm, pnewHead(kk))
        Next kk


    End Sub
    ''' <summary>
    ''' Adds one box cell's faces at both ends. For each end, the 11-point outline and the head hole
    ''' are offset from that end's origin and rotated about it by the culvert angle. The first cell
    ''' adds the S1 embankment point and the last cell the S2 point, each as a single-point face,
    ''' with existing-barrel copies when extended on that side.
    ''' </summary>
    Private Sub CreateRCBCModels(ByVal cellNo As Short, ByRef p() As Point3, ByRef pHeadHole() As Point3, ByRef LeftOrigin As Point3, ByRef RightOrigin As Point3, ByRef pEmbankment_S1 As Point3, ByRef pEmbankment_S2 As Point3, ByRef LeftExistingOrigin As Point3, ByRef RightExistingOrigin As Point3)
        Dim kk As Short, pNew(11) As Point3, pHole(5) As Point3

        ReDim Preserve pHole(UBound(pHeadHole))

        Call CulvertObj.AddModelFace()
        Dim cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "LeftBox_" & cellNo

        For kk = 1 To 11
            pNew(kk).X = LeftOrigin.X + p(kk).X : pNew(kk).Y = LeftOrigin.Y + p(kk).Y : pNew(kk).Z = LeftOrigin.Z + p(kk).Z
            pNew(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(kk))
            Call NewModelPoint(cm, pNew(kk))
        Next kk
        Call CulvertObj.AddLeftHeadHole()
        Dim cmheadhole = CulvertObj.LeftHeadHole(CulvertObj.NoOfLeftHeadHoles)
        For kk = 1 To UBound(pHeadHole)
            pHole(kk).X = LeftOrigin.X + pHeadHole(kk).X : pHole(kk).Y = LeftOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = LeftOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        If cellNo = 1 Then
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S1"
            pNew(1).X = LeftOrigin.X + pEmbankment_S1.X : pNew(1).Y = LeftOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = LeftOrigin.Z + pEmbankment_S1.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_S1"
                pNew(1).X = LeftExistingOrigin.X + pEmbankment_S1.X : pNew(1).Y = LeftExistingOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = LeftExistingOrigin.Z + pEmbankment_S1.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_Centre"
                pNew(1).X = LeftExistingOrigin.X : pNew(1).Y = LeftExistingOrigin.Y : pNew(1).Z = LeftExistingOrigin.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
            End If
        End If
        If cellNo = cd.nCells Then
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S2"
            pNew(1).X = LeftOrigin.X + pEmbankment_S2.X : pNew(1).Y = LeftOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = LeftOrigin.Z + pEmbankment_S2.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_S2"
                pNew(1).X = LeftExistingOrigin.X + pEmbankment_S2.X : pNew(1).Y = LeftExistingOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = LeftExistingOrigin.Z + pEmbankment_S2.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))

            End If
        End If
        ' When extended on the left, every cell also records its existing inner-leg and invert
        ' points as single-point faces.
        If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
            Call CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Left_InnerLeg_" & cellNo
            pNew(1).X = LeftExistingOrigin.X + p(1).X : pNew(1).Y = LeftExistingOrigin.Y + p(1).Y : pNew(1).Z = LeftExistingOrigin.Z + p(1).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Left_Invert_" & cellNo
            pNew(1).X = LeftExistingOrigin.X : pNew(1).Y = LeftExistingOrigin.Y : pNew(1).Z = LeftExistingOrigin.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
        End If


        ' Right end: the same outline, head hole and extra points, placed from the right origin
        ' and gated on the right extension length.
        CulvertObj.AddModelFace()
        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "RightBox_" & cellNo
        For kk = 1 To 11
            pNew(kk).X = RightOrigin.X + p(kk).X : pNew(kk).Y = RightOrigin.Y + p(kk).Y : pNew(kk).Z = RightOrigin.Z + p(kk).Z
            pNew(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(kk))
            Call NewModelPoint(cm, pNew(kk))
        Next kk
        Call CulvertObj.AddRightHeadHole()
        cmheadhole = CulvertObj.RightHeadHole(CulvertObj.NoOfRightHeadHoles)
        For kk = 1 To UBound(pHeadHole)
            pHole(kk).X = RightOrigin.X + pHeadHole(kk).X : pHole(kk).Y = RightOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = RightOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        If cellNo = 1 Then
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S1"
            pNew(1).X = RightOrigin.X + pEmbankment_S1.X : pNew(1).Y = RightOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = RightOrigin.Z + pEmbankment_S1.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_S1"
                pNew(1).X = RightExistingOrigin.X + pEmbankment_S1.X : pNew(1).Y = RightExistingOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = RightExistingOrigin.Z + pEmbankment_S1.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_Centre"
                pNew(1).X = RightExistingOrigin.X : pNew(1).Y = RightExistingOrigin.Y : pNew(1).Z = RightExistingOrigin.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
            End If
        End If
        If cellNo = cd.nCells Then
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S2"
            pNew(1).X = RightOrigin.X + pEmbankment_S2.X : pNew(1).Y = RightOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = RightOrigin.Z + pEmbankment_S2.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_S2"
                pNew(1).X = RightExistingOrigin.X + pEmbankment_S2.X : pNew(1).Y = RightExistingOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = RightExistingOrigin.Z + pEmbankment_S2.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))

            End If
        End If
        If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
            Call CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Right_InnerLeg_" & cellNo
            pNew(1).X = RightExistingOrigin.X + p(1).X : pNew(1).Y = RightExistingOrigin.Y + p(1).Y : pNew(1).Z = RightExistingOrigin.Z + p(1).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Right_Invert_" & cellNo
            pNew(1).X = RightExistingOrigin.X : pNew(1).Y = RightExistingOrigin.Y : pNew(1).Z = RightExistingOrigin.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
        End If
    End Sub
    ''' <summary>
    ''' Adds one pipe cell as single-point faces at each end: invert, centre and outer bottom, each
    ''' offset from the end origin and rotated by the culvert angle. Labels carry half a dimension
    ''' times 1000; for example, IntHt 0.9 gives LeftRCP_R450_1. Head holes and embankment points
    ''' follow the box rules, and the existing-barrel extras are the invert and centre points.
    ''' </summary>
    Private Sub CreateRCPModels(ByVal Pipe_Number As Short,
       ByRef p() As Point3, ByRef LeftOrigin As Point3, ByRef RightOrigin As Point3, ByRef pHeadHole() As Point3, ByRef pEmbankment_S1 As Point3,
        ByRef pEmbankment_S2 As Point3, ByRef LeftExistingOrigin As Point3, ByRef RightExistingOrigin As Point3)
        Dim kk As Short, pNew(11) As Point3, pHole(5) As Point3

        ReDim Preserve pHole(UBound(pHeadHole))

        Call CulvertObj.AddModelFace()

        Dim cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "LeftRCP_R" & cd.IntHt / 2 * 1000 & "_" & Pipe_Number
        Trace.WriteLine("leftOrigin.x=" & LeftOrigin.X)
        Trace.WriteLine("leftOrigin.y=" & LeftOrigin.Y)
        ' these points (1 to 5) are calculated in 3D coordinates.
        pNew(2).X = LeftOrigin.X + p(2).X : pNew(2).Y = LeftOrigin.Y + p(2).Y : pNew(2).Z = LeftOrigin.Z + p(2).Z
        pNew(2) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(2))
        Call NewModelPoint(cm, pNew(2))

        Call CulvertObj.AddModelFace()
        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "LeftRCP_Centre_" & Pipe_Number

        pNew(1).X = LeftOrigin.X + p(1).X : pNew(1).Y = LeftOrigin.Y + p(1).Y : pNew(1).Z = LeftOrigin.Z + p(1).Z
        pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
        Call NewModelPoint(cm, pNew(1))
        Call CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "LeftRCP_R" & cd.ExtWd / 2 * 1000 & "_" & Pipe_Number

        pNew(3).X = LeftOrigin.X + p(3).X : pNew(3).Y = LeftOrigin.Y + p(3).Y : pNew(3).Z = LeftOrigin.Z + p(3).Z
        pNew(3) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(3))
        Call NewModelPoint(cm, pNew(3))
        Call CulvertObj.AddLeftHeadHole()
        Dim cmheadhole = CulvertObj.LeftHeadHole(CulvertObj.NoOfLeftHeadHoles)
        For kk = 1 To UBound(pHeadHole)
            Trace.WriteLine("pheadhole(kk).x=" & pHeadHole(kk).X)
            Trace.WriteLine("pheadhole(kk).y=" & pHeadHole(kk).Y)
            pHole(kk).X = LeftOrigin.X + pHeadHole(kk).X : pHole(kk).Y = LeftOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = LeftOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        ' Embankment S1 belongs to the first pipe and S2 to the last; with a single pipe, both are
        ' added.
        If Pipe_Number = 1 Then
            Call CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S1"
            pNew(1).X = LeftOrigin.X + pEmbankment_S1.X : pNew(1).Y = LeftOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = LeftOrigin.Z + pEmbankment_S1.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_S1"
                pNew(1).X = LeftExistingOrigin.X + pEmbankment_S1.X : pNew(1).Y = LeftExistingOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = LeftExistingOrigin.Z + pEmbankment_S1.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_Centre"
                pNew(1).X = LeftExistingOrigin.X : pNew(1).Y = LeftExistingOrigin.Y : pNew(1).Z = LeftExistingOrigin.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
            End If
        End If
        If Pipe_Number = cd.nCells Then
            CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S2"
            pNew(1).X = LeftOrigin.X + pEmbankment_S2.X : pNew(1).Y = LeftOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = LeftOrigin.Z + pEmbankment_S2.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_S2"
                pNew(1).X = LeftExistingOrigin.X + pEmbankment_S2.X : pNew(1).Y = LeftExistingOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = LeftExistingOrigin.Z + pEmbankment_S2.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))

            End If

        End If

        If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
            Call CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Left_Invert_" & Pipe_Number
            pNew(1).X = LeftExistingOrigin.X + p(2).X : pNew(1).Y = LeftExistingOrigin.Y + p(2).Y : pNew(1).Z = LeftExistingOrigin.Z + p(2).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Left_Centre_" & Pipe_Number
            pNew(1).X = LeftExistingOrigin.X + p(1).X : pNew(1).Y = LeftExistingOrigin.Y + p(1).Y : pNew(1).Z = LeftExistingOrigin.Z + p(1).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
        End If
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "RightRCP_R" & cd.IntHt / 2 * 1000 & "_" & Pipe_Number
        pNew(2).X = RightOrigin.X + p(2).X : pNew(2).Y = RightOrigin.Y + p(2).Y : pNew(2).Z = RightOrigin.Z + p(2).Z
        pNew(2) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(2))
        Call NewModelPoint(cm, pNew(2))
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "RightRCP_Centre_" & Pipe_Number
        pNew(1).X = RightOrigin.X + p(1).X : pNew(1).Y = RightOrigin.Y + p(1).Y : pNew(1).Z = RightOrigin.Z + p(1).Z
        pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
        Call NewModelPoint(cm, pNew(1))
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "RightRCP_R" & cd.ExtWd / 2 * 1000 & "_" & Pipe_Number
        pNew(3).X = RightOrigin.X + p(3).X : pNew(3).Y = RightOrigin.Y + p(3).Y : pNew(3).Z = RightOrigin.Z + p(3).Z
        pNew(3) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(3))
        Call NewModelPoint(cm, pNew(3))
        Call CulvertObj.AddRightHeadHole()
        cmheadhole = CulvertObj.RightHeadHole(CulvertObj.NoOfRightHeadHoles)
        Trace.WriteLine("rightorigin.x=" & RightOrigin.X)
        Trace.WriteLine("rightOrigin.y=" & RightOrigin.Y)
        For kk = 1 To UBound(pHeadHole)
            pHole(kk).X = RightOrigin.X + pHeadHole(kk).X : pHole(kk).Y = RightOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = RightOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        If Pipe_Number = 1 Then
            CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S1"
            pNew(1).X = RightOrigin.X + pEmbankment_S1.X : pNew(1).Y = RightOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = RightOrigin.Z + pEmbankment_S1.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_S1"
                pNew(1).X = RightExistingOrigin.X + pEmbankment_S1.X : pNew(1).Y = RightExistingOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = RightExistingOrigin.Z + pEmbankment_S1.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_Centre"
                pNew(1).X = RightExistingOrigin.X : pNew(1).Y = RightExistingOrigin.Y : pNew(1).Z = RightExistingOrigin.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
            End If
        End If
        If Pipe_Number = cd.nCells Then
            CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S2"
            pNew(1).X = RightOrigin.X + pEmbankment_S2.X : pNew(1).Y = RightOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = RightOrigin.Z + pEmbankment_S2.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_S2"
                pNew(1).X = RightExistingOrigin.X + pEmbankment_S2.X : pNew(1).Y = RightExistingOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = RightExistingOrigin.Z + pEmbankment_S2.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))

            End If
        End If
        If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
            Call CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)

            cm.ModelLabel = "Existing_Right_Invert_" & Pipe_Number
            pNew(1).X = RightExistingOrigin.X + p(2).X : pNew(1).Y = RightExistingOrigin.Y + p(2).Y : pNew(1).Z = RightExistingOrigin.Z + p(2).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Right_Centre_" & Pipe_Number
            pNew(1).X = RightExistingOrigin.X + p(1).X : pNew(1).Y = RightExistingOrigin.Y + p(1).Y : pNew(1).Z = RightExistingOrigin.Z + p(1).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
        End If
    End Sub
    ''' <summary>
    ''' Same faces, labels and gating as CreateRCPModels; the corrugated case differs only in the
    ''' head hole ring and embankment points passed in.
    ''' </summary>
    Private Sub CreateCSPIPModels(ByVal Pipe_Number As Short,
         ByRef p() As Point3, ByRef LeftOrigin As Point3, ByRef RightOrigin As Point3, ByRef pHeadHole() As Point3, ByRef pEmbankment_S1 As Point3,
          ByRef pEmbankment_S2 As Point3, ByRef LeftExistingOrigin As Point3, ByRef RightExistingOrigin As Point3)
        Dim kk As Short, pNew(11) As Point3, pHole(5) As Point3

        ReDim Preserve pHole(UBound(pHeadHole))

        Call CulvertObj.AddModelFace()

        Dim cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "LeftRCP_R" & cd.IntHt / 2 * 1000 & "_" & Pipe_Number
        ' these points (1 to 5) are calculated in 3D coordinates.
        pNew(2).X = LeftOrigin.X + p(2).X : pNew(2).Y = LeftOrigin.Y + p(2).Y : pNew(2).Z = LeftOrigin.Z + p(2).Z
        pNew(2) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(2))
        Call NewModelPoint(cm, pNew(2))

        Call CulvertObj.AddModelFace()
        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "LeftRCP_Centre_" & Pipe_Number
        pNew(1).X = LeftOrigin.X + p(1).X : pNew(1).Y = LeftOrigin.Y + p(1).Y : pNew(1).Z = LeftOrigin.Z + p(1).Z
        pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
        Call NewModelPoint(cm, pNew(1))
        Call CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "LeftRCP_R" & cd.ExtWd / 2 * 1000 & "_" & Pipe_Number
        pNew(3).X = LeftOrigin.X + p(3).X : pNew(3).Y = LeftOrigin.Y + p(3).Y : pNew(3).Z = LeftOrigin.Z + p(3).Z
        pNew(3) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(3))
        Call NewModelPoint(cm, pNew(3))
        Call CulvertObj.AddLeftHeadHole()
        Dim cmheadhole = CulvertObj.LeftHeadHole(CulvertObj.NoOfLeftHeadHoles)
        For kk = 1 To UBound(pHeadHole)
            pHole(kk).X = LeftOrigin.X + pHeadHole(kk).X : pHole(kk).Y = LeftOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = LeftOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        If Pipe_Number = 1 Then
            Call CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S1"
            pNew(1).X = LeftOrigin.X + pEmbankment_S1.X : pNew(1).Y = LeftOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = LeftOrigin.Z + pEmbankment_S1.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_S1"
                pNew(1).X = LeftExistingOrigin.X + pEmbankment_S1.X : pNew(1).Y = LeftExistingOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = LeftExistingOrigin.Z + pEmbankment_S1.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_Centre"
                pNew(1).X = LeftExistingOrigin.X : pNew(1).Y = LeftExistingOrigin.Y : pNew(1).Z = LeftExistingOrigin.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
            End If
        End If
        If Pipe_Number = cd.nCells Then
            CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S2"
            pNew(1).X = LeftOrigin.X + pEmbankment_S2.X : pNew(1).Y = LeftOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = LeftOrigin.Z + pEmbankment_S2.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Left_S2"
                pNew(1).X = LeftExistingOrigin.X + pEmbankment_S2.X : pNew(1).Y = LeftExistingOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = LeftExistingOrigin.Z + pEmbankment_S2.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))

            End If

        End If

        If cd.AddToCulvert And cs.ActualLength_Left > 0.0001 Then
            Call CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Left_Invert_" & Pipe_Number
            pNew(1).X = LeftExistingOrigin.X + p(2).X : pNew(1).Y = LeftExistingOrigin.Y + p(2).Y : pNew(1).Z = LeftExistingOrigin.Z + p(2).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Left_Centre_" & Pipe_Number
            pNew(1).X = LeftExistingOrigin.X + p(1).X : pNew(1).Y = LeftExistingOrigin.Y + p(1).Y : pNew(1).Z = LeftExistingOrigin.Z + p(1).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, LeftExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
        End If
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "RightRCP_R" & cd.IntHt / 2 * 1000 & "_" & Pipe_Number
        pNew(2).X = RightOrigin.X + p(2).X : pNew(2).Y = RightOrigin.Y + p(2).Y : pNew(2).Z = RightOrigin.Z + p(2).Z
        pNew(2) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(2))
        Call NewModelPoint(cm, pNew(2))
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "RightRCP_Centre_" & Pipe_Number
        pNew(1).X = RightOrigin.X + p(1).X : pNew(1).Y = RightOrigin.Y + p(1).Y : pNew(1).Z = RightOrigin.Z + p(1).Z
        pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
        Call NewModelPoint(cm, pNew(1))
        CulvertObj.AddModelFace()

        cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
        cm.ModelLabel = "RightRCP_R" & cd.ExtWd / 2 * 1000 & "_" & Pipe_Number
        pNew(3).X = RightOrigin.X + p(3).X : pNew(3).Y = RightOrigin.Y + p(3).Y : pNew(3).Z = RightOrigin.Z + p(3).Z
        pNew(3) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(3))
        Call NewModelPoint(cm, pNew(3))
        Call CulvertObj.AddRightHeadHole()
        cmheadhole = CulvertObj.RightHeadHole(CulvertObj.NoOfRightHeadHoles)
        For kk = 1 To UBound(pHeadHole)
            pHole(kk).X = RightOrigin.X + pHeadHole(kk).X : pHole(kk).Y = RightOrigin.Y + pHeadHole(kk).Y : pHole(kk).Z = RightOrigin.Z + pHeadHole(kk).Z
            pHole(kk) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pHole(kk))
            Call NewModelPoint(cmheadhole, pHole(kk))
        Next
        If Pipe_Number = 1 Then
            CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S1"
            pNew(1).X = RightOrigin.X + pEmbankment_S1.X : pNew(1).Y = RightOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = RightOrigin.Z + pEmbankment_S1.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_S1"
                pNew(1).X = RightExistingOrigin.X + pEmbankment_S1.X : pNew(1).Y = RightExistingOrigin.Y + pEmbankment_S1.Y : pNew(1).Z = RightExistingOrigin.Z + pEmbankment_S1.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_Centre"
                pNew(1).X = RightExistingOrigin.X : pNew(1).Y = RightExistingOrigin.Y : pNew(1).Z = RightExistingOrigin.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))
            End If
        End If
        If Pipe_Number = cd.nCells Then
            CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Embankment_S2"
            pNew(1).X = RightOrigin.X + pEmbankment_S2.X : pNew(1).Y = RightOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = RightOrigin.Z + pEmbankment_S2.Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
                CulvertObj.AddModelFace()
                cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
                cm.ModelLabel = "Embankment_Existing_Right_S2"
                pNew(1).X = RightExistingOrigin.X + pEmbankment_S2.X : pNew(1).Y = RightExistingOrigin.Y + pEmbankment_S2.Y : pNew(1).Z = RightExistingOrigin.Z + pEmbankment_S2.Z
                pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
                Call NewModelPoint(cm, pNew(1))

            End If
        End If
        If cd.AddToCulvert And cs.ActualLength_Right > 0.0001 Then
            Call CulvertObj.AddModelFace()

            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Right_Invert_" & Pipe_Number
            pNew(1).X = RightExistingOrigin.X + p(2).X : pNew(1).Y = RightExistingOrigin.Y + p(2).Y : pNew(1).Z = RightExistingOrigin.Z + p(2).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
            CulvertObj.AddModelFace()
            cm = CulvertObj.ModelFace(CulvertObj.NoOfModelFaces)
            cm.ModelLabel = "Existing_Right_Centre_" & Pipe_Number
            pNew(1).X = RightExistingOrigin.X + p(1).X : pNew(1).Y = RightExistingOrigin.Y + p(1).Y : pNew(1).Z = RightExistingOrigin.Z + p(1).Z
            pNew(1) = Rotate3DPoint(m_CulvertAngle, 0.0, RightExistingOrigin, pNew(1))
            Call NewModelPoint(cm, pNew(1))
        End If
    End Sub

    ''' <summary>
    ''' Records the outer base-slab corners of the first and last cells, rotated about each end
    ''' origin by the culvert angle. For SkewNo of 90 or more (within 0.0005), the first cell
    ''' supplies LW1, LSwing and RW2, and the last cell supplies LW2, RW1 and RSwing. For smaller
    ''' skews the two cells swap these roles, and the swing points come from base points 2 and 3 the
    ''' other way round. Middle cells write nothing; a single cell writes all six.
    ''' </summary>
    Private Sub SaveBasePoints(ByRef leftBasePoints() As Point3, ByRef rightBasePoints() As Point3, ByRef leftOrigin As Point3, ByRef rightOrigin As Point3,
                            ByVal cellNo As Short, ByRef baseTopLW1 As Point3, ByRef baseTopLSwing As Point3, ByRef baseTopLW2 As Point3,
                               ByRef baseTopRW1 As Point3, ByRef baseTopRSwing As Point3, ByRef baseTopRW2 As Point3)
        Dim ptmp As Point3
        Trace.WriteLine("Enter SaveBasePoints")
        Trace.WriteLine("leftOrigin.x=" & leftOrigin.X)
        Trace.WriteLine("leftorigin.y=" & leftOrigin.Y)
        If cd.SkewNo + 0.0005 >= 90.0 Then
            If cellNo = 1 Then

                ptmp.X = leftOrigin.X + leftBasePoints(1).X : ptmp.Y = leftOrigin.Y + leftBasePoints(1).Y : ptmp.Z = leftOrigin.Z + leftBasePoints(1).Z
                baseTopLW1 = Rotate3DPoint(m_CulvertAngle, 0.0, leftOrigin, ptmp)
                ptmp.X = leftOrigin.X + leftBasePoints(3).X : ptmp.Y = leftOrigin.Y + leftBasePoints(3).Y : ptmp.Z = leftOrigin.Z + leftBasePoints(3).Z
                baseTopLSwing = Rotate3DPoint(m_CulvertAngle, 0.0, leftOrigin, ptmp)
                ptmp.X = rightOrigin.X + rightBasePoints(1).X : ptmp.Y = rightOrigin.Y + rightBasePoints(1).Y : ptmp.Z = rightOrigin.Z + rightBasePoints(1).Z
                baseTopRW2 = Rotate3DPoint(m_CulvertAngle, 0.0, rightOrigin, ptmp)

            End If
            If cellNo = cd.nCells Then

                ptmp.X = leftOrigin.X + leftBasePoints(4).X : ptmp.Y = leftOrigin.Y + leftBasePoints(4).Y : ptmp.Z = leftOrigin.Z + leftBasePoints(4).Z
                baseTopLW2 = Rotate3DPoint(m_CulvertAngle, 0.0, leftOrigin, ptmp)
                ptmp.X = rightOrigin.X + rightBasePoints(4).X : ptmp.Y = rightOrigin.Y + rightBasePoints(4).Y : ptmp.Z = rightOrigin.Z + rightBasePoints(4).Z
                baseTopRW1 = Rotate3DPoint(m_CulvertAngle, 0.0, rightOrigin, ptmp)
                ptmp.X = rightOrigin.X + rightBasePoints(2).X : ptmp.Y = rightOrigin.Y + rightBasePoints(2).Y : ptmp.Z = rightOrigin.Z + rightBasePoints(2).Z
                baseTopRSwing = Rotate3DPoint(m_CulvertAngle, 0.0, rightOrigin, ptmp)

            End If
        Else
            If cellNo = cd.nCells Then

                ptmp.X = leftOrigin.X + leftBasePoints(4).X : ptmp.Y = leftOrigin.Y + leftBasePoints(4).Y
                Trace.WriteLine("leftBasepoints(4).x=" & leftBasePoints(4).X)
                Trace.WriteLine("leftBasepoints(4).y=" & leftBasePoints(4).Y)
                ptmp.Z = leftOrigin.Z + leftBasePoints(4).Z
                baseTopLW1 = Rotate3DPoint(m_CulvertAngle, 0.0, leftOrigin, ptmp)
                ptmp.X = leftOrigin.X + leftBasePoints(2).X : ptmp.Y = leftOrigin.Y + leftBasePoints(2).Y : ptmp.Z = leftOrigin.Z + leftBasePoints(2).Z
                baseTopLSwing = Rotate3DPoint(m_CulvertAngle, 0.0, leftOrigin, ptmp)
                ptmp.X = rightOrigin.X + rightBasePoints(4).X : ptmp.Y = rightOrigin.Y + rightBasePoints(4).Y : ptmp.Z = rightOrigin.Z + rightBasePoints(4).Z
                baseTopRW2 = Rotate3DPoint(m_CulvertAngle, 0.0, rightOrigin, ptmp)
            End If
            If cellNo = 1 Then
                ptmp.X = leftOrigin.X + leftBasePoints(1).X : ptmp.Y = leftOrigin.Y + leftBasePoints(1).Y : ptmp.Z = leftOrigin.Z + leftBasePoints(1).Z
                baseTopLW2 = Rotate3DPoint(m_CulvertAngle, 0.0, leftOrigin, ptmp)
                ptmp.X = rightOrigin.X + rightBasePoints(1).X : ptmp.Y = rightOrigin.Y + rightBasePoints(1).Y : ptmp.Z = rightOrigin.Z + rightBasePoints(1).Z
                baseTopRW1 = Rotate3DPoint(m_CulvertAngle, 0.0, rightOrigin, ptmp)
                ptmp.X = rightOrigin.X + rightBasePoints(3).X : ptmp.Y = rightOrigin.Y + rightBasePoints(3).Y : ptmp.Z = rightOrigin.Z + rightBasePoints(3).Z
                baseTopRSwing = Rotate3DPoint(m_CulvertAngle, 0.0, rightOrigin, ptmp)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same two-pass search as TrimLeftBatter, run on the subgrade points and writing the subgrade
    ''' trim results.
    ''' </summary>
    Private Sub TrimLeftBatterSub(ByRef Bot As Point3, ByRef Top As Point3, ByRef OppEnd As Point3, ByRef ISeg As Short, ByRef PtInter As Point3)
        Dim i As Short, ptBat As Point3, p1, p2 As Point3, dBear As Double, IntReq, TrueInt As Boolean
        Dim ptTemp As Point3

        ISeg = 1
        PtInter.X = XSectObj.SubgradePoint(1).X : PtInter.Z = XSectObj.SubgradePoint(1).Z

        ptBat.X = Top.X : ptBat.Y = Top.Z
        For i = 1 To XSectObj.NoOfSubgradePoints
            If XSectObj.SubgradePoint(i).X > ptBat.X Then
                If i < 2 Then
                    Exit For
                End If
                p1.X = XSectObj.SubgradePoint(i - 1).X : p1.Y = XSectObj.SubgradePoint(i - 1).Z
                p2.X = XSectObj.SubgradePoint(i).X : p2.Y = XSectObj.SubgradePoint(i).Z
                dBear = 0.0

                IntReq = LSLBIntersect(p1, p2, Bot, dBear, ptTemp) ' determine if batter is found in front of land
                If IntReq Then
                    If ptTemp.Y > ptBat.Y + 0.001 Then
                        Exit Sub
                    Else
                        If ptTemp.Y < Bot.Y - 0.001 Then
                            Exit For
                        Else
                            PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i - 1
                            Exit Sub
                        End If
                    End If
                End If
            End If

        Next i

        For i = 1 To XSectObj.NoOfSubgradePoints
            If XSectObj.SubgradePoint(i).X > ptBat.X Then ' the land is behind the batter
                If i < 2 Then
                    Exit Sub
                Else
                    p1.X = XSectObj.SubgradePoint(i - 1).X : p1.Y = XSectObj.SubgradePoint(i - 1).Z ' the two design points that flank the batter
                    p2.X = XSectObj.SubgradePoint(i).X : p2.Y = XSectObj.SubgradePoint(i).Z

                    IntReq = LSLSTrueIntersect(p1, p2, Bot, OppEnd, ptTemp, TrueInt)
                    If IntReq And TrueInt Then
                        If ptTemp.X < Bot.X - 0.001 Then
                            Exit Sub
                        Else

                            PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i - 1
                            Exit For
                        End If
                    End If
                    Exit For
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Same two-pass search as TrimRightBatter, run on the subgrade points.
    ''' </summary>
    Private Sub TrimRightBatterSub(ByRef Bot As Point3, ByRef Top As Point3, ByRef OppEnd As Point3, ByRef ISeg As Short, ByRef PtInter As Point3)
        Dim i As Short, ptBat As Point3, p1 As Point3, p2 As Point3
        Dim dBear As Double, IntReq, TrueInt As Boolean
        Dim ptTemp As Point3
        ISeg = XSectObj.NoOfSubgradePoints - 1
        PtInter.X = XSectObj.SubgradePoint(XSectObj.NoOfSubgradePoints).X
        PtInter.Z = XSectObj.SubgradePoint(XSectObj.NoOfSubgradePoints).Z
        ptBat.X = Top.X : ptBat.Y = Top.Z
        For i = XSectObj.NoOfSubgradePoints To 1 Step -1
            If XSectObj.SubgradePoint(i).X < ptBat.X Then ' middle of land is in front of batter
                If i = XSectObj.NoOfSubgradePoints Then
                    Exit For
                Else
                    p1.X = XSectObj.SubgradePoint(i + 1).X : p1.Y = XSectObj.SubgradePoint(i + 1).Z
                    p2.X = XSectObj.SubgradePoint(i).X : p2.Y = XSectObj.SubgradePoint(i).Z
                    dBear = 0.0
                    IntReq = LSLBIntersect(p1, p2, Bot, dBear, ptTemp) ' determine if batter is found beyond land
                    If IntReq Then
                        If ptTemp.Y > ptBat.Y + 0.001 Then
                            Exit Sub
                        Else
                            If ptTemp.Y < Bot.Y - 0.001 Then
                                Exit For
                            Else
                                PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        Next i
        For i = XSectObj.NoOfSubgradePoints To 1 Step -1
            If XSectObj.SubgradePoint(i).X < ptBat.X Then ' land is beyond the batter
                If i = XSectObj.NoOfSubgradePoints Then
                    Exit Sub
                Else
                    p1.X = XSectObj.SubgradePoint(i + 1).X : p1.Y = XSectObj.SubgradePoint(i + 1).Z ' sets p1 and p2 as the two designpoints flanking the batter
                    p2.X = XSectObj.SubgradePoint(i).X : p2.Y = XSectObj.SubgradePoint(i).Z
                    IntReq = LSLSTrueIntersect(p1, p2, Bot, OppEnd, ptTemp, TrueInt)
                    If IntReq = True And TrueInt Then
                        If ptTemp.X > Bot.X - 0.001 Then
                            Exit Sub
                        Else
                            PtInter.X = ptTemp.X : PtInter.Z = ptTemp.Y : ISeg = i
                            Exit For
                        End If
                    End If
                    Exit For
                End If
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Appends a new point to the face and copies the three coordinates into it.
    ''' </summary>
    Private Sub NewModelPoint(ByRef cm As ModelFaceClass, ByVal p As Point3)
        cm.AddModelPoint()
        cm.ModelPoint(cm.noofModelPoints).X = p.X
        cm.ModelPoint(cm.noofModelPoints).Y = p.Y
        cm.ModelPoint(cm.noofModelPoints).Z = p.Z

    End Sub

#Region " TrimSurface "


    ''' <summary>
    ''' Rebuilds the trimmed design and subgrade lines from the original points and the trim
    ''' results. It adds an edge from the left cut to the point after LeftSeg, edges between
    ''' original points up to RightSeg, and a final edge from point RightSeg to the right cut.
    ''' Example: LeftSeg 2 and RightSeg 4 give cut→P3, P3→P4 and P4→right cut. If LeftSeg matches no
    ''' index, the edges start at point 1.
    ''' </summary>
    Private Sub TrimSurface(ByVal LeftSeg As Short, ByRef LeftPtInter As Point3, ByVal RightSeg As Short, ByRef RightPtInter As Point3,
                            ByVal LeftSegSub As Short, ByRef LeftPtInterSub As Point3, ByVal RightSegSub As Short, ByRef RightPtInterSub As Point3)
        Dim iSta As Short, iEnd As Integer
        Dim i As Short, IFill As Short, LandSize As Double, ExistingNP As Short, IAddPoint As Short

        Trace.WriteLine("Enter TrimSurface ")
        Trace.WriteLine("chainage=" & CulvertObj.CulvertData.Chainage)
        Trace.WriteLine("LeftSeg=" & LeftSeg)
        Trace.WriteLine("LeftPtinter.x=" & LeftPtInter.X)
        Trace.WriteLine("RightSeg=" & RightSeg)
        Trace.WriteLine("RightPtinter.x=" & RightPtInter.X)
        If XSectObj Is Nothing Then Exit Sub
        With CulvertObj

            If XSectObj.NoOfDesignPoints <> 0 Then

                iSta = 1
                .TrimmedDesignXSection.Initialize()
                For i = 1 To XSectObj.NoOfDesignPoints
                    If i = LeftSeg Then
                        .TrimmedDesignXSection.AddLineEdge()
                        iEnd = .TrimmedDesignXSection.Lines.Count - 1
                        .TrimmedDesignXSection.Lines(iEnd).StartPoint.X = LeftPtInter.X
                        .TrimmedDesignXSection.Lines(iEnd).StartPoint.Z = LeftPtInter.Z
                        .TrimmedDesignXSection.Lines(iEnd).EndPoint.X = XSectObj.DesignPoint(i + 1).X
                        .TrimmedDesignXSection.Lines(iEnd).EndPoint.Z = XSectObj.DesignPoint(i + 1).Z
                        iSta = i + 1
                        Exit For
                    End If
                Next i

                For i = iSta To RightSeg - 1
                    .TrimmedDesignXSection.AddLineEdge()
                    iEnd = .TrimmedDesignXSection.Lines.Count - 1
                    .TrimmedDesignXSection.Lines(iEnd).StartPoint.X = XSectObj.DesignPoint(i).X
                    .TrimmedDesignXSection.Lines(iEnd).StartPoint.Z = XSectObj.DesignPoint(i).Z
                    .TrimmedDesignXSection.Lines(iEnd).EndPoint.X = XSectObj.DesignPoint(i + 1).X
                    .TrimmedDesignXSection.Lines(iEnd).EndPoint.Z = XSectObj.DesignPoint(i + 1).Z
                Next i
                .TrimmedDesignXSection.AddLineEdge()
                iEnd = .TrimmedDesignXSection.Lines.Count - 1
                .TrimmedDesignXSection.Lines(iEnd).StartPoint.X = XSectObj.DesignPoint(RightSeg).X
                .TrimmedDesignXSection.Lines(iEnd).StartPoint.Z = XSectObj.DesignPoint(RightSeg).Z
                .TrimmedDesignXSection.Lines(iEnd).EndPoint.X = RightPtInter.X
                .TrimmedDesignXSection.Lines(iEnd).EndPoint.Z = RightPtInter.Z

            End If

        End With

        With CulvertObj

            ' The subgrade is rebuilt only when points exist; this return ends the routine.
            If XSectObj.NoOfSubgradePoints = 0 Then Exit Sub

            iSta = 1
            .TrimmedSubgradeXSection.Initialize()
            Trace.WriteLine("leftsegsub=" & LeftSegSub)
            Trace.WriteLine("LeftPtInter.x=" & LeftPtInter.X)
            Trace.WriteLine("rightsegsub=" & RightSegSub)
            Trace.WriteLine("rightPtInter.x=" & RightPtInter.X)
            For i = 1 To XSectObj.NoOfSubgradePoints
                If i = LeftSegSub Then

                    .TrimmedSubgradeXSection.AddLineEdge()
                    iEnd = .TrimmedSubgradeXSection.Lines.Count - 1
                    Trace.WriteLine("iend=" & iEnd)

                    .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.X = LeftPtInterSub.X
                    .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.Z = LeftPtInterSub.Z
                    .TrimmedSubgradeXSection.Lines(iEnd).EndPoint.X = XSectObj.SubgradePoint(i + 1).X
                    .TrimmedSubgradeXSection.Lines(iEnd).EndPoint.Z = XSectObj.SubgradePoint(i + 1).Z
                    Trace.WriteLine("x=" & .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.X)
                    Trace.WriteLine("Z=" & .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.Z)
                    iSta = i + 1
                    Exit For
                End If
            Next i

            For i = iSta To RightSegSub - 1
                .TrimmedSubgradeXSection.AddLineEdge()
                iEnd = .TrimmedSubgradeXSection.Lines.Count - 1
                .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.X = XSectObj.SubgradePoint(i).X
                .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.Z = XSectObj.SubgradePoint(i).Z
                .TrimmedSubgradeXSection.Lines(iEnd).EndPoint.X = XSectObj.SubgradePoint(i + 1).X
                .TrimmedSubgradeXSection.Lines(iEnd).EndPoint.Z = XSectObj.SubgradePoint(i + 1).Z
            Next i
            .TrimmedSubgradeXSection.AddLineEdge()
            iEnd = .TrimmedSubgradeXSection.Lines.Count - 1
            .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.X = XSectObj.SubgradePoint(RightSegSub).X
            .TrimmedSubgradeXSection.Lines(iEnd).StartPoint.Z = XSectObj.SubgradePoint(RightSegSub).Z
            .TrimmedSubgradeXSection.Lines(iEnd).EndPoint.X = RightPtInterSub.X
            .TrimmedSubgradeXSection.Lines(iEnd).EndPoint.Z = RightPtInterSub.Z

        End With
    End Sub
#End Region

#End Region

#Region " SetLine "
    ''' <summary>
    ''' Adds a line in the drawing plane, keeping only X and Z and setting Y to 0.
    ''' </summary>
    Private Sub SetLine(ByRef cx As EdgeListClass, ByRef p1 As Point3, ByRef p2 As Point3)
        Trace.WriteLine("Enter SetLine")
        cx.Lines.Add(New LineClass(New PointClass(p1.X, 0, p1.Z), New PointClass(p2.X, 0, p2.Z)))

    End Sub
#End Region
#Region "SetRight and left levels "
    ''' <summary>
    ''' Adds two labels at the left end: the invert level at the end point, anchored bottom-left,
    ''' and the offset X, placed HeadHt above the culvert top and anchored top-left. Values show two
    ''' decimals with a trailing space; for example, 101.234 appears as 101.23.
    ''' </summary>
    Private Sub SetLeftLevelAndOffset(ByRef cx As EdgeListClass, ByRef leftSkewEnd As Point3)
        Trace.WriteLine("Enter SetLeftLevelAndOffset")
        cx.AddTextEntity()
        cx.LastString.InsertPoint.X = leftSkewEnd.X
        cx.LastString.InsertPoint.Z = leftSkewEnd.Z
        cx.LastString.HorzPos = HorzAlign.Left
        cx.LastString.VertPos = VertAlign.Bottom
        cx.LastString.Color = Drawing.Color.Black
        cx.LastString.Text = String.Format("{0:F2} ", leftSkewEnd.Z)
        cx.AddTextEntity()
        cx.LastString.InsertPoint.X = leftSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick)
        cx.LastString.InsertPoint.Z = leftSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick + cd.HeadHt)
        cx.LastString.HorzPos = HorzAlign.Left
        cx.LastString.VertPos = VertAlign.Top
        cx.LastString.Color = Drawing.Color.Black
        cx.LastString.Text = String.Format("{0:F2} ", leftSkewEnd.X)

    End Sub
    ''' <summary>
    ''' Right-end counterpart with the same positions and values, anchored to the right, with the
    ''' padding space before the number.
    ''' </summary>
    Private Sub SetRightLevelAndOffset(ByRef cx As EdgeListClass, ByRef rightSkewEnd As Point3)
        Trace.WriteLine("Enter SetRightLevelAndOffset")
        cx.AddTextEntity()
        cx.LastString.InsertPoint.X = rightSkewEnd.X
        cx.LastString.InsertPoint.Z = rightSkewEnd.Z
        cx.LastString.HorzPos = HorzAlign.Right
        cx.LastString.VertPos = VertAlign.Bottom
        cx.LastString.Color = Drawing.Color.Black
        cx.LastString.Text = String.Format(" {0:F2}", rightSkewEnd.Z)
        cx.AddTextEntity()
        cx.LastString.InsertPoint.X = rightSkewEnd.X - m_SSA * (cd.IntHt + cd.DeckThick)
        cx.LastString.InsertPoint.Z = rightSkewEnd.Z + m_CSA * (cd.IntHt + cd.DeckThick + cd.HeadHt)
        cx.LastString.HorzPos = HorzAlign.Right
        cx.LastString.VertPos = VertAlign.Top
        cx.LastString.Color = Drawing.Color.Black
        cx.LastString.Text = String.Format(" {0:F2}", rightSkewEnd.X)

    End Sub

#End Region
#Region " InitDesignXSection "
    ''' <summary>
    ''' Resets the design trim outputs to the full profile and flags that a profile exists. With no
    ''' cross-section or fewer than two points, the outputs and the flag are left as the caller set
    ''' them.
    ''' </summary>
    Private Sub InitDesignXSection(ByRef xsectDesign As Boolean, ByRef leftSeg As Short, ByRef leftPtInter As Point3, ByRef rightSeg As Short, ByRef rightPtInter As Point3)
        Trace.WriteLine("Enter InitDesignXSect")
        If XSectObj Is Nothing Then Exit Sub
        With XSectObj
            If .NoOfDesignPoints > 1 Then
                xsectDesign = True
                leftSeg = 1
                leftPtInter.X = .DesignPoint(1).X
                leftPtInter.Z = .DesignPoint(1).Z
                rightSeg = .NoOfDesignPoints
                rightPtInter.X = .DesignPoint(.NoOfDesignPoints).X
                rightPtInter.Z = .DesignPoint(.NoOfDesignPoints).Z
            End If
        End With

    End Sub
#End Region

#Region " Init Subgrade Xsection "
    ''' <summary>
    ''' Same reset for the subgrade profile; the flag stays False when there are fewer than two
    ''' subgrade points.
    ''' </summary>
    Private Sub InitSubgradeXSection(ByRef xsectSubgrade As Boolean, ByRef leftSegSub As Short, ByRef leftPtInterSub As Point3, ByRef rightSegSub As Short, ByRef rightPtInterSub As Point3)
        Trace.WriteLine("Enter initSubgradeXSect")
        If XSectObj Is Nothing Then Exit Sub
        With XSectObj
            If .NoOfSubgradePoints > 1 Then
                xsectSubgrade = True

                leftSegSub = 1
                leftPtInterSub.X = .SubgradePoint(1).X
                leftPtInterSub.Z = .SubgradePoint(1).Z
                rightSegSub = .NoOfSubgradePoints
                rightPtInterSub.X = .SubgradePoint(.NoOfSubgradePoints).X
                rightPtInterSub.Z = .SubgradePoint(.NoOfSubgradePoints).Z
            End If
        End With

    End Sub

#End Region

End Module
