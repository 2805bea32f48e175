' Computes base-slab quantities for a culvert model and builds its base geometry. GetBaseVolumes
' derives the slab width from cell count, cell pitch, slabs and overhang, and turns it into mesh
' area, concrete volume, secondary bar length and mass. It then either adds nib concrete and nib
' bars or deducts a recess volume, and writes each figure into m_CulvertObj through
' Update_ModelValue. Get_Base_Coords lowers the p_BaseTop* points by m_BaseThick to add top,
' bottom, side and intermediate faces, and stores points in m_W1_Base, m_W2_Base,
' m_Base_Swing_Apron and the excavation templates. getBaseCoordsExisting repeats only the top and
' bottom faces for the existing-structure points. All three read the shared cd inputs, cs results
' and module fields, which must be filled before they run.
Option Strict Off
Option Explicit On

Partial Module ProcessVolumes


    ''' <summary>
    ''' Gets base slab volumes for concrete and reinforcement
    ''' </summary>
    Private Sub GetBaseVolumes()
        ' tot_box_wd, set below, is (nCells - 1) cell pitches of ExtWd + CellGap, less 2 *
        ' (LegThick + CellGap) per slab, plus one ExtWd and an overhang each side. For example, 3
        ' cells, ExtWd 2.4, CellGap 0.01, no slabs and BaseOH 0.1 give 2 * 2.41 + 2.4 + 0.2 =
        ' 7.42.
        Dim tot_box_wd, membWd, renailWd As Double
        Dim baseVol, baseHoleVol, baseReoLen As Double
        Dim nibVol As Double

        ' secBarNo and secBarLayers keep their default of 0 when the secondary-bar branch is
        ' skipped, and those zeros are still written to the model further down.
        Dim baseReoNo, baseNibReoNo, secBarNo As Short, secBarLayers As Short

        ' nibnum stays 0 unless the large-culvert nib branch sets it, and it is read only inside
        ' that branch, where it also divides the per-nib figures.
        Dim nibnum As Short

        ' Calculate main reinforcement and concrete
        tot_box_wd = (cd.nCells - 1) * (cd.ExtWd + cd.CellGap) - _
                     2 * (cd.LegThick + cd.CellGap) * cd.nSlabs + _
                     cd.ExtWd + 2 * cd.BaseOH

        ' The renail width depends only on IsCulvertLarge and is taken off membWd.
        If cd.IsCulvertLarge Then
            renailWd = 0.2
        Else
            renailWd = 0.175
        End If

        ' For a culvert that is not large, with the width above, membWd is 7.42 - 2.4 - 0.1 -
        ' 0.175 = 4.745.
        membWd = tot_box_wd - cd.ExtWd - cd.BaseOH - renailWd

        ' The full width multiplies the new length (ActualLength less ActualLength_Existing, plus
        ' an overhang at each end) and a membWd * m_TSA term. baseHoleVol then removes membWd
        ' squared times m_TSA, so that term nets to (tot_box_wd - membWd) * membWd * m_TSA.
        baseVol = tot_box_wd * (cs.ActualLength - cs.ActualLength_Existing + 2 * cd.BaseOH + membWd * m_TSA)
        baseHoleVol = membWd * membWd * m_TSA

        Update_ModelValue(m_CulvertObj, "Base", "L", "Thick", cd.BaseThick)
        Update_ModelValue(m_CulvertObj, "Base", "L", "OHang", cd.BaseOH)

        ' BaseReo keeps the plan area without thickness and serves as the mesh area, while
        ' BaseConc multiplies the same area by m_BaseThick. The later nib and recess adjustments
        ' touch BaseConc only.
        cs.BaseReo = baseVol - baseHoleVol
        cs.BaseConc = (baseVol - baseHoleVol) * m_BaseThick

        baseReoNo = 1

        ' Slabs at or above ThresholdDouble get a second mesh layer, which doubles the mesh area
        ' but not the concrete.
        If cd.SlabID >= cd.ThresholdDouble Then
            cs.BaseReo = cs.BaseReo * 2
            baseReoNo = 2
        End If

        ' MeshLayers records the doubling decision just made, so it is always 1 or 2.
        Update_ModelValue(m_CulvertObj, "Base", "L", "MeshLayers", baseReoNo)
        Update_ModelValue_Text(m_CulvertObj, "Base", "L", "MeshType", cd.BaseFabric)

        Update_ModelValue(m_CulvertObj, "Base", "L", "ReoArea", cs.BaseReo)


        ' Calculate bottom slab secondary reinforcement

        Trace.WriteLine("cd.baseSecCen=" & cd.BaseSecCen)

        ' A spacing below 0.001 means no secondary bars, and it also keeps the division by
        ' BaseSecCen below away from zero.
        If cd.BaseSecCen < 0.001 Then
            cs.BaseSecReoLength = 0
        Else

            Update_ModelValue(m_CulvertObj, "Base", "L", "SecBarCen", cd.BaseSecCen)
            ' The bar length written here is the same per-bar length used for the total below.
            Update_ModelValue(m_CulvertObj, "Base", "L", "SecBarLength", cs.ActualLength - cs.ActualLength_Existing - 2 * cd.BaseReoCov)

            Trace.WriteLine("tot_box_Wd=" & tot_box_wd)
            Trace.WriteLine("cd.baseReoCover=" & cd.BaseReoCov)
            ' The bar count is the clear width over the spacing, truncated, plus one for the first
            ' bar. For example, (7.42 - 2 * 0.05) / 0.3 = 24.4 gives 25 bars. CShort raises an
            ' overflow if the count passes the Short range.
            secBarNo = CShort(Int((tot_box_wd - 2 * cd.BaseReoCov) / cd.BaseSecCen) + 1)
            Trace.WriteLine("secBarno=" & secBarNo)

            secBarLayers = 1

            ' Each bar runs the new length less cover at both ends, e.g. 10 - 2 * 0.05 = 9.9. The
            ' total then adds 1 before Int, so 25 * 9.9 = 247.5 becomes 248, and an exact whole
            ' total gains 1.
            Dim baseSecReoLength As Double = cs.ActualLength - cs.ActualLength_Existing - 2 * cd.BaseReoCov
            Trace.WriteLine(" individual secbarlen=" & baseSecReoLength)

            ' sum the length of all bars
            cs.BaseSecReoLength = CInt(Int(secBarNo * baseSecReoLength + 1))
            Trace.WriteLine("cs.baseSecReoLength= " & cs.BaseSecReoLength)
        End If


        ' This doubling runs whether or not secondary bars were computed. With zero spacing the
        ' count and length stay 0, but the layer count still becomes 2.
        If cd.SlabID >= cd.ThresholdDouble Then
            secBarNo = secBarNo * 2
            secBarLayers = 2
            cs.BaseSecReoLength = cs.BaseSecReoLength * 2
        End If

        Update_ModelValue(m_CulvertObj, "Base", "L", "SecBarNo", secBarNo)
        Update_ModelValue(m_CulvertObj, "Base", "L", "SecBarLayers", secBarLayers)

        Update_ModelValue(m_CulvertObj, "Base", "L", "SecTotalLength", cs.BaseSecReoLength)

        ' Mass is total length times RodMass, so it carries both the doubling and the rounding
        ' above. The bar type is written as a fixed N12 text.
        cs.BaseSecReoMass = cs.BaseSecReoLength * cd.RodMass
        Update_ModelValue(m_CulvertObj, "Base", "L", "SecTotalReoMass", cs.BaseSecReoMass)
        Update_ModelValue_Text(m_CulvertObj, "Base", "L", "SecBarType", "N12")


        ' Nibs are modelled only for large culverts. A culvert that has BaseWithNibs but is not
        ' large gets neither nib quantities nor the recess deduction in the Else branch.
        If cd.BaseWithNibs Then
            If cd.IsCulvertLarge Then
                nibnum = 2
                ' With no slabs the nib count stays 2 whatever the slab depth.
                If cd.nSlabs <> 0 Then

                    Trace.WriteLine("cd.slabnomht=" & cd.SlabNomHt)
                    ' Only slabs deeper than 900 raise the count. It becomes 3 when more than one
                    ' cell is left after taking two per slab (6 cells and 2 slabs leave 2),
                    ' otherwise 4 (5 cells and 2 slabs leave 1).
                    If cd.SlabNomHt > 900 Then

                        Trace.WriteLine("cd.ncells=" & CStr(cd.nCells))
                        Trace.WriteLine("cd.nslabs=" & cd.nSlabs)

                        If (cd.nCells - cd.nSlabs * 2) > 1 Then
                            nibnum = 3
                        Else
                            nibnum = 4
                        End If
                    End If 'slab depth>900
                End If 'endif nslabs
                Trace.WriteLine("nibnum=" & nibnum)

                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_Width", cd.NibWd)
                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_Depth", cd.NibDth)
                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_No", nibnum)

                ' Nib concrete covers only the new length, without the base overhang, for all nibs
                ' together. The model receives the per-nib share as nibVol / nibnum.
                nibVol = cd.NibWd * cd.NibDth * (cs.ActualLength - cs.ActualLength_Existing) * nibnum

                Trace.WriteLine("cs.BaseConc =" & cs.BaseConc)
                cs.BaseConc += nibVol
                Trace.WriteLine("cs.BaseConc =" & cs.BaseConc)
                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_Volume", nibVol / nibnum)
                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_ReoGap", cd.NibReoGap)

                ' Bars per nib are the new length less cover and overhang at both ends, divided by
                ' the bar pitch (gap plus bar width), truncated, plus one, then multiplied by
                ' nibnum. For example, (10 - 2 * (0.05 + 0.1)) / 0.212 = 45.75 gives 46, and 46 *
                ' 2 nibs = 92.
                baseNibReoNo = CShort((Int((cs.ActualLength - cs.ActualLength_Existing - 2 * (cd.BaseReoCov + cd.BaseOH)) / (cd.NibReoGap + cd.NibReoWd)) + 1) * nibnum)
                cs.BaseNibNo = baseNibReoNo

                ' cs.BaseNibNo is the total over all nibs, so dividing by nibnum gives the count
                ' for one nib.
                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_ReoNo", cs.BaseNibNo / nibnum)
                Trace.WriteLine("nibreonum=" & cs.BaseNibNo)
                ' longer for structural ends (in line with base)
                baseReoLen = 2 * (m_BaseThick + 0.048) + 0.229
                ' The nib bar length depends only on m_BaseThick; a thickness of 0.2 gives 2 *
                ' 0.248 + 0.229 = 0.725.
                cs.BaseNibLen = baseReoLen
                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_ReoTotalNo", baseNibReoNo)
                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_ReoLength", cs.BaseNibLen)
                ' m_BaseReo is a module field, so the nib bar mass outlives this call, and it is
                ' set only when nibs are built.
                m_BaseReo = baseReoLen * baseNibReoNo * (cd.RodMass)

                Update_ModelValue(m_CulvertObj, "Base", "L", "Nib_ReoTotalMass", m_BaseReo)
            End If
        Else

            ' Calculate floor spandrel volumes
            Dim SingleLeg As Double
            Dim DoubleLeg As Double
            Dim SpandrelWd As Double
            Dim SpandrelVol As Double

            ' Double legs are the internal walls not taken by slabs, and single legs make up the
            ' rest of nCells + 1. For example, 5 cells and 1 slab give 2 double and 4 single legs.
            ' At zero slabs both branches give nCells - 1 and 2.
            If cd.nSlabs > 0 Then
                DoubleLeg = cd.nCells - cd.nSlabs - cd.nSlabs - 1
                SingleLeg = (cd.nCells + 1) - DoubleLeg
            Else
                DoubleLeg = cd.nCells - 1
                SingleLeg = 2
            End If
            Update_ModelValue(m_CulvertObj, "Base", "L", "RecessSLegs", SingleLeg)
            Update_ModelValue(m_CulvertObj, "Base", "L", "RecessDLegs", DoubleLeg)

            ' Each single-leg recess spans one leg plus an overhang on both sides. Each double-leg
            ' recess spans two legs, the gap between them and both overhangs.
            SpandrelWd = SingleLeg * (cd.LegThick + 2 * cd.RecessOh) + DoubleLeg * (2 * cd.LegThick + cd.CellGap + 2 * cd.RecessOh)
            Update_ModelValue(m_CulvertObj, "Base", "L", "RecessDoubleWd", 2 * cd.LegThick + cd.CellGap + 2 * cd.RecessOh)
            Update_ModelValue(m_CulvertObj, "Base", "L", "RecessSingleWd", cd.LegThick + 2 * cd.RecessOh)
            ' Unlike the nib length, the recess length includes the base overhang at each end. Its
            ' volume times RecessDth comes off BaseConc.
            SpandrelVol = (cs.ActualLength - cs.ActualLength_Existing + 2 * cd.BaseOH) * (SpandrelWd)
            ' deduct recessed volume
            cs.BaseConc = cs.BaseConc - (SpandrelVol * cd.RecessDth)
            Update_ModelValue(m_CulvertObj, "Base", "L", "RecessDth", cd.RecessDth)
            Update_ModelValue(m_CulvertObj, "Base", "L", "RecessOHang", cd.RecessOh)

        End If
        Trace.WriteLine("***cs.BaseConc =" & cs.BaseConc)
        ' The volume written here already includes the nib addition or the recess deduction, so it
        ' must stay after both branches.
        Update_ModelValue(m_CulvertObj, "Base", "L", "(R)Conc_Volume", cs.BaseConc)
        ' renail
        If cd.ApronType = 3 Then
            ' Only apron type 3 sets ApronReo here, as the base width less mesh cover on each side
            ' times ApronMeshLap. Other types leave it unchanged.
            cs.ApronReo = (tot_box_wd - 2 * cd.ApronMeshCov) * cd.ApronMeshLap
        End If

    End Sub

    ''' <summary>
    ''' Calculates coords of base surfaces
    ''' </summary>
    Private Sub Get_Base_Coords()


        ' Builds eight faces in turn: top, bottom, two full-width side faces, then four faces
        ' running between W1, the swing point and W2 on each side.
        Trace.WriteLine("Enter Get_Base_Coords")
        Dim i As Short

        ' These arrays are used at indices 1 to 5 only. Each collects four corners of a face plus
        ' the first corner repeated at 5 to close it.
        Dim Base_LF(5) As CulvertLibrary.Point3
        Dim Base_RF(5) As CulvertLibrary.Point3
        Dim Base_Top_L1(5) As CulvertLibrary.Point3
        Dim Base_Top_L2(5) As CulvertLibrary.Point3
        Dim Base_Top_R1(5) As CulvertLibrary.Point3
        Dim Base_Top_R2(5) As CulvertLibrary.Point3
        Dim Base_LF_1(5) As CulvertLibrary.Point3
        Dim Base_LF_2(5) As CulvertLibrary.Point3
        Dim Base_RF_1(5) As CulvertLibrary.Point3
        Dim Base_RF_2(5) As CulvertLibrary.Point3

        m_CulvertObj.AddModelFace()
        ' Top points go in the order left W1, swing, W2, then right W1, swing, W2, so the added
        ' point 7 is the closing copy of point 1.
        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            .ModelLabel = "Base_Top"

            ' --- LEFT SIDE ---

            ' add left side, top side first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopLW1)
            ' m_W1_Base, m_W2_Base and m_Base_Swing_Apron hold points for other steps, with index
            ' 1 for the left side and 2 for the right.
            m_W1_Base(1) = p_BaseTopLW1
            ' first side face, first point
            Base_LF(1) = p_BaseTopLW1
            ' first left face, first point
            Base_Top_L1(1) = p_BaseTopLW1

            ' With one cell there is no pier, so W2 takes the swing slot. The face keeps six
            ' points either way, which the fixed Point(7) closure relies on.
            If cd.nCells > 1 Then
                ' left side full, second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopLSwing)
                Base_Top_L1(2) = p_BaseTopLSwing
                Base_Top_L2(1) = Base_Top_L1(2)
                ' Skewed multi-cell culverts take the swing point as the reference point;
                ' otherwise the W1-W2 midpoint set below is used.
                If cd.Skewed Then
                    Update_ModelValue(m_CulvertObj, "Base", "L", "ReferencePointX", p_BaseTopLSwing.X)
                    Update_ModelValue(m_CulvertObj, "Base", "L", "ReferencePointY", p_BaseTopLSwing.Y)
                    Update_ModelValue(m_CulvertObj, "Base", "L", "ReferencePointZ", p_BaseTopLSwing.Z)
                End If
            Else
                ' no pier, so swing = W2
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopLW2)
                Base_Top_L1(2) = p_BaseTopLW2
                Base_Top_L2(1) = Base_Top_L1(2)
            End If

            ' update excavation setouts variables
            m_Base_Swing_Apron(1) = p_BaseTopLSwing

            ' left side, top side, third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopLW2)
            Base_Top_L2(2) = p_BaseTopLW2
            m_W2_Base(1) = p_BaseTopLW2
            ' second side face, first point
            Base_RF(1) = p_BaseTopLW2

            ' The midpoint case is the complement of the skewed swing case for any nCells of 1 or
            ' more, so one of the two writes happens for each side.
            If Not cd.Skewed Or cd.nCells = 1 Then
                Update_ModelValue(m_CulvertObj, "Base", "L", "ReferencePointX", (p_BaseTopLW2.X + p_BaseTopLW1.X) / 2)
                Update_ModelValue(m_CulvertObj, "Base", "L", "ReferencePointY", (p_BaseTopLW2.Y + p_BaseTopLW1.Y) / 2)
                Update_ModelValue(m_CulvertObj, "Base", "L", "ReferencePointZ", (p_BaseTopLW2.Z + p_BaseTopLW1.Z) / 2)
            End If

            ' --- RIGHT SIDE ---

            ' right side, top side, first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopRW1)
            m_W1_Base(2) = p_BaseTopRW1
            ' second side face, second point
            Base_RF(2) = p_BaseTopRW1
            ' first right face, first point
            Base_Top_R1(1) = p_BaseTopRW1

            If cd.nCells > 1 Then
                ' right side, top side, second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopRSwing)
                Base_Top_R1(2) = p_BaseTopRSwing
                Base_Top_R2(1) = Base_Top_R1(2)
                If cd.Skewed Then
                    Update_ModelValue(m_CulvertObj, "Base", "R", "ReferencePointX", p_BaseTopRSwing.X)
                    Update_ModelValue(m_CulvertObj, "Base", "R", "ReferencePointY", p_BaseTopRSwing.Y)
                    Update_ModelValue(m_CulvertObj, "Base", "R", "ReferencePointZ", p_BaseTopRSwing.Z)
                End If

            Else
                ' no pier, so swing = W2
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopRW2)
                Base_Top_R1(2) = p_BaseTopRW2
                Base_Top_R2(1) = Base_Top_R1(2)

            End If

            ' m_Base_Swing_Apron takes the swing points even for a single cell, where the face
            ' itself used W2 instead.
            m_Base_Swing_Apron(2) = p_BaseTopRSwing

            ' right side, top side, third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseTopRW2)
            m_W2_Base(2) = p_BaseTopRW2
            ' first side face, second point
            Base_LF(2) = p_BaseTopRW2
            ' second right face, second point
            Base_Top_R2(2) = p_BaseTopRW2

            If Not cd.Skewed Or cd.nCells = 1 Then
                Update_ModelValue(m_CulvertObj, "Base", "R", "ReferencePointX", (p_BaseTopRW2.X + p_BaseTopRW1.X) / 2)
                Update_ModelValue(m_CulvertObj, "Base", "R", "ReferencePointY", (p_BaseTopRW2.Y + p_BaseTopRW1.Y) / 2)
                Update_ModelValue(m_CulvertObj, "Base", "R", "ReferencePointZ", (p_BaseTopRW2.Z + p_BaseTopRW1.Z) / 2)
            End If

            ' close face
            .AddModelPoint()
            .Point(7).X = .Point(1).X
            .Point(7).Y = .Point(1).Y
            .Point(7).Z = .Point(1).Z
        End With

        ' Bottom corners share X and Y with the top corners and sit m_BaseThick lower.
        Dim BBLW1 As CulvertLibrary.Point3
        Dim BBLSwing As CulvertLibrary.Point3
        Dim BBLW2 As CulvertLibrary.Point3
        Dim BBRW1 As CulvertLibrary.Point3
        Dim BBRSwing As CulvertLibrary.Point3
        Dim BBRW2 As CulvertLibrary.Point3

        BBLW1 = CulvertProcess.p_BaseTopLW1
        BBLW1.Z = CulvertProcess.p_BaseTopLW1.Z - m_BaseThick
        BBLSwing = CulvertProcess.p_BaseTopLSwing
        BBLSwing.Z = CulvertProcess.p_BaseTopLSwing.Z - m_BaseThick
        BBLW2 = CulvertProcess.p_BaseTopLW2
        BBLW2.Z = CulvertProcess.p_BaseTopLW2.Z - m_BaseThick
        BBRW1 = CulvertProcess.p_BaseTopRW1
        BBRW1.Z = CulvertProcess.p_BaseTopRW1.Z - m_BaseThick
        BBRSwing = CulvertProcess.p_BaseTopRSwing
        BBRSwing.Z = CulvertProcess.p_BaseTopRSwing.Z - m_BaseThick
        BBRW2 = CulvertProcess.p_BaseTopRW2
        BBRW2.Z = CulvertProcess.p_BaseTopRW2.Z - m_BaseThick

        ' add bottom face
        m_CulvertObj.AddModelFace()
        ' The bottom face follows the same point order as the top, so indices line up, and the
        ' side and middle face arrays take their lower corners from here.
        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            .ModelLabel = "Base_Bottom"

            ' --- LEFT SIDE ---

            ' add left side, bottom side first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLW1)
            ' first side face, fourth point
            Base_LF(4) = BBLW1
            ' left side bottom, first point
            Base_LF_1(1) = BBLW1
            If cd.nCells > 1 Then
                ' add left side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLSwing)
                Base_LF_1(2) = BBLSwing
                Base_LF_2(1) = Base_LF_1(2)
            Else
                ' add left side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLW2)
                Base_LF_1(2) = BBLW2
                Base_LF_2(1) = Base_LF_1(2)
            End If

            ' add left side, bottom side third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLW2)
            ' second side face, fourth point
            Base_RF(4) = BBLW2
            Base_LF_2(2) = BBLW2

            ' --- RIGHT SIDE ---

            ' add right side, bottom side first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRW1)
            ' second side face, third point
            Base_RF(3) = BBRW1
            ' right side bottom, first point
            Base_RF_1(1) = BBRW1
            If cd.nCells > 1 Then
                ' add right side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRSwing)
                Base_RF_1(2) = BBRSwing
                Base_RF_2(1) = Base_RF_1(2)
            Else
                ' add right side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRW2)
                Base_RF_1(2) = BBRW2
                Base_RF_2(1) = Base_RF_1(2)
            End If

            ' add right side, bottom side third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRW2)

            ' first side face, third point
            Base_LF(3) = BBRW2

            Base_RF_2(2) = BBRW2

            ' close face
            .AddModelPoint()
            .Point(7).X = .Point(1).X
            .Point(7).Y = .Point(1).Y
            .Point(7).Z = .Point(1).Z

            ' Added to get excav template
            For i = 1 To 3
                m_ExcavCul_Left(i).X = .Point(i).X
                m_ExcavCul_Left(i).Y = .Point(i).Y
                m_ExcavCul_Left(i).Z = .Point(i).Z - cd.BedThick
            Next
            For i = 4 To 6
                m_ExcavCul_Right(i).X = .Point(i).X
                m_ExcavCul_Right(i).Y = .Point(i).Y
                m_ExcavCul_Right(i).Z = .Point(i).Z - cd.BedThick
            Next

        End With

        ' --- ADD FACES ---

        ' close the side faces
        Base_LF(5) = Base_LF(1)
        ' Base_LF runs top LW1, top RW2, bottom RW2, bottom LW1, and Base_RF runs top LW2, top
        ' RW1, bottom RW1, bottom LW2, each closed at index 5.
        Base_RF(5) = Base_RF(1)

        ' add side faces
        m_CulvertObj.AddModelFace()
        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            .ModelLabel = "Base_S1"
            For i = 1 To 5
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), Base_LF(i))
            Next
            ' S1 is reversed when m_Dir is 1, while S2 and the four middle faces are reversed when
            ' m_Dir is -1. Any other m_Dir reverses none.
            If m_Dir = 1 Then
                Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
            End If

        End With
        m_CulvertObj.AddModelFace()
        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            .ModelLabel = "Base_S2"
            For i = 1 To 5
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), Base_RF(i))
            Next
            If m_Dir = -1 Then
                Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
            End If
        End With

        With m_CulvertObj
            ' add middle faces, left side
            .AddModelFace()
            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                .ModelLabel = "Base_LF1"
                ' Each middle face runs along the top edge from W1 to swing, or swing to W2, and
                ' returns along the bottom in reverse to form a closed quad. With one cell both
                ' ends of L2 and R2 are W2, so those faces have no area.
                Base_Top_L1(3) = Base_LF_1(2)
                Base_Top_L1(4) = Base_LF_1(1)
                ' close face
                Base_Top_L1(5) = Base_Top_L1(1)

                For i = 1 To 5
                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), Base_Top_L1(i))
                Next
                If m_Dir = -1 Then
                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                End If

            End With

            .AddModelFace()
            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                .ModelLabel = "Base_LF2"
                Base_Top_L2(3) = Base_LF_2(2)
                Base_Top_L2(4) = Base_LF_2(1)
                ' close face
                Base_Top_L2(5) = Base_Top_L2(1)

                For i = 1 To 5
                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), Base_Top_L2(i))
                Next
                If m_Dir = -1 Then
                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                End If

            End With

            ' add middle faces, right side
            .AddModelFace()
            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                .ModelLabel = "Base_RF1"
                Base_Top_R1(3) = Base_RF_1(2)
                Base_Top_R1(4) = Base_RF_1(1)
                ' close face
                Base_Top_R1(5) = Base_Top_R1(1)

                For i = 1 To 5
                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), Base_Top_R1(i))
                Next

                If m_Dir = -1 Then
                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                End If

            End With
            .AddModelFace()
            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                .ModelLabel = "Base_RF2"
                Base_Top_R2(3) = Base_RF_2(2)
                Base_Top_R2(4) = Base_RF_2(1)
                ' close face
                Base_Top_R2(5) = Base_Top_R2(1)

                For i = 1 To 5
                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), Base_Top_R2(i))
                Next

                If m_Dir = -1 Then
                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                End If

            End With
        End With
    End Sub

    ''' <summary>
    ''' Gets base coords in existing case
    ''' </summary>
    Private Sub getBaseCoordsExisting()
        ' Repeats only the top and bottom faces for the p_BaseExistTop* points, with the same
        ' six-point order and one-cell fallback. It sets no reference points, side faces or stored
        ' module points.
        Trace.WriteLine("Enter getBaseCoordsExisting")

        Trace.WriteLine("Enter Get_Base_Coords")


        ' add face
        m_CulvertObj.AddModelFace()
        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            .ModelLabel = "Base_Existing_Top"

            ' --- LEFT SIDE ---

            ' add left side, top side first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopLW1)

            If cd.nCells > 1 Then
                ' left side full, second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopLSwing)
            Else
                ' no pier, so swing = W2
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopLW2)
            End If

            ' left side, top side, third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopLW2)

            ' --- RIGHT SIDE ---

            ' right side, top side, first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopRW1)

            If cd.nCells > 1 Then
                ' right side, top side, second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopRSwing)
            Else
                ' no pier, so swing = W2
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopRW2)
            End If

            ' right side, top side, third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), p_BaseExistTopRW2)

            ' close face
            .AddModelPoint()
            .Point(7).X = .Point(1).X
            .Point(7).Y = .Point(1).Y
            .Point(7).Z = .Point(1).Z
        End With

        ' The existing bottom points are the existing top points lowered by m_BaseThick, the same
        ' thickness as the new base.
        Dim BBLW1 As CulvertLibrary.Point3
        Dim BBLSwing As CulvertLibrary.Point3

        Dim BBLW2 As CulvertLibrary.Point3
        Dim BBRW1 As CulvertLibrary.Point3
        Dim BBRSwing As CulvertLibrary.Point3
        Dim BBRW2 As CulvertLibrary.Point3

        BBLW1 = CulvertProcess.p_BaseExistTopLW1
        BBLW1.Z = CulvertProcess.p_BaseExistTopLW1.Z - m_BaseThick
        BBLSwing = CulvertProcess.p_BaseExistTopLSwing
        BBLSwing.Z = CulvertProcess.p_BaseExistTopLSwing.Z - m_BaseThick
        BBLW2 = CulvertProcess.p_BaseExistTopLW2
        BBLW2.Z = CulvertProcess.p_BaseExistTopLW2.Z - m_BaseThick
        BBRW1 = CulvertProcess.p_BaseExistTopRW1
        BBRW1.Z = CulvertProcess.p_BaseExistTopRW1.Z - m_BaseThick
        BBRSwing = CulvertProcess.p_BaseExistTopRSwing
        BBRSwing.Z = CulvertProcess.p_BaseExistTopRSwing.Z - m_BaseThick
        BBRW2 = CulvertProcess.p_BaseExistTopRW2
        BBRW2.Z = CulvertProcess.p_BaseExistTopRW2.Z - m_BaseThick

        ' add bottom face
        m_CulvertObj.AddModelFace()
        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            .ModelLabel = "Base_Existing_Bottom"

            ' --- LEFT SIDE ---

            ' add left side, bottom side first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLW1)
            If cd.nCells > 1 Then
                ' add left side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLSwing)
            Else
                ' add left side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLW2)
            End If

            ' add left side, bottom side third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBLW2)

            ' --- RIGHT SIDE ---

            ' add right side, bottom side first point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRW1)
            If cd.nCells > 1 Then
                ' add right side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRSwing)
            Else
                ' add right side, bottom side second point
                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRW2)
            End If

            ' add right side, bottom side third point
            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), BBRW2)

            ' close face
            .AddModelPoint()
            .Point(7).X = .Point(1).X
            .Point(7).Y = .Point(1).Y
            .Point(7).Z = .Point(1).Z

        End With
    End Sub

End Module
