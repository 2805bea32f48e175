' Builds the boundary polygons of one precast culvert end and adds them to m_CulvertObj. The parts
' are the headwall front and back, a block under each pipe cell, the apron, the headwall
' extension, the cutoff wall and the wings; the module also records excavation outlines and
' measures the area of a vertical face. Each face builder fills a 1-based Point3 array whose last
' entry repeats the first to close the ring. It then appends a face, reads it back as the item at
' index NoOfModelFaces, labels it with a part prefix, m_Side and a suffix, and adds every vertex
' through newmodelpoint. Heights come from the parameters and from the shared cd record, and
' m_Side, m_BackHeadwallW1 and m_BackHeadwallW2 are read directly, so they must already hold this
' end's values. createExcavationOutlines adds no faces; it writes module-level point arrays
' instead.
Option Strict Off
Option Explicit On

Imports CULVERTLIBRARY
Imports CULVERTLIBRARY.Utility
Imports CULVERTLIBRARY.Constants
Imports CULVERTLIBRARY.Geometry

Partial Module ProcessVolumes

    ''' <summary>
    ''' Adds two headwall front faces, one per side W1 and W2. Vertices 1 and 4 keep the Z of the
    ''' passed points, while vertices 2 and 3 drop to wingBackTopHt - cd.HeadHt, so wingBackTopHt
    ''' 10.5 with HeadHt 1.2 puts them at 9.3. With m_Side "L" the labels are "Head_LFW1" and
    ''' "Head_LFW2".
    ''' </summary>
    Private Sub createPrecastHeadwallFrontFaces(ByRef backInsideW1 As Point3, _
                ByRef pipeW1 As Point3, ByRef backInsideW2 As Point3, ByRef pipeW2 As Point3, _
                ByVal wingBackTopHt As Double)

        ' Writes an entry marker to the trace listeners; every routine in this module starts the
        ' same way.
        System.Diagnostics.Trace.WriteLine("Enter createPrecastHeadwallFrontFaces")
        Dim tempFace(5) As Point3, pt As Short
        Dim objModelface As ModelFaceClass


        'headwall face towards road
        tempFace(1) = backInsideW1
        ' Copies the point first and then overrides only Z, so X and Y stay those of backInsideW1.
        tempFace(2) = backInsideW1
        tempFace(2).Z = wingBackTopHt - cd.HeadHt
        tempFace(3) = pipeW1
        tempFace(3).Z = wingBackTopHt - cd.HeadHt
        tempFace(4) = pipeW1
        ' The fifth vertex repeats the first, so four corners make a closed ring of five points;
        ' index 0 of the array is never used.
        tempFace(5) = tempFace(1)

        ' AddModelFace appends a face, and the next line takes the face at index NoOfModelFaces as
        ' the one just added.
        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        ' The label joins the part prefix, the current side and a suffix, e.g. "Head_" & "L" &
        ' "FW1" gives "Head_LFW1".
        objModelface.ModelLabel = "Head_" & m_Side & "FW1"

        ' Runs 1 To 5 so the closing vertex is sent too.
        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ''headwall face away from road
        tempFace(1) = pipeW2
        ' The W2 ring starts at the pipe point and ends at the back point, the reverse of the W1
        ' order.
        tempFace(2) = pipeW2
        tempFace(2).Z = wingBackTopHt - cd.HeadHt
        tempFace(3) = backInsideW2
        tempFace(3).Z = wingBackTopHt - cd.HeadHt
        tempFace(4) = backInsideW2
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "FW2"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
    End Sub
    ''' <summary>
    ''' Adds the two headwall back faces between the module-level back headwall corners and the back
    ''' pipe points. Every vertex has its Z set explicitly, to bottomHt or to wingBackTopHt -
    ''' cd.HeadHt, so the Z of the inputs is ignored. For example, bottomHt 7.4, wingBackTopHt 10.5
    ''' and HeadHt 1.2 give a face from 7.4 up to 9.3.
    ''' </summary>
    Private Sub createPrecastHeadwallBackFaces(ByRef backPipeW1 As Point3, ByRef backPipeW2 As Point3, _
                                    ByVal wingBackTopHt As Double, ByVal bottomHt As Double)

        System.Diagnostics.Trace.WriteLine("Enter createPrecastHeadwallBackFaces")
        Dim tempFace(5) As Point3, pt As Short
        Dim objModelface As ModelFaceClass

        '''Creation of the face onward from face 1
        tempFace(1) = m_BackHeadwallW1
        ' The top edge uses the same height, wingBackTopHt - cd.HeadHt, as the lowered corners of
        ' the front faces.
        tempFace(1).Z = wingBackTopHt - cd.HeadHt
        tempFace(2) = m_BackHeadwallW1
        tempFace(2).Z = bottomHt
        tempFace(3) = backPipeW1
        tempFace(3).Z = bottomHt
        tempFace(4) = backPipeW1
        tempFace(4).Z = wingBackTopHt - cd.HeadHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "BW1"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        '''Creation of the back face away from the road

        tempFace(1) = backPipeW2
        ' The W2 ring starts at its bottom-pipe corner rather than at the headwall corner, the
        ' reverse of the W1 order.
        tempFace(1).Z = bottomHt
        tempFace(2) = m_BackHeadwallW2
        tempFace(2).Z = bottomHt
        tempFace(3) = m_BackHeadwallW2
        tempFace(3).Z = wingBackTopHt - cd.HeadHt
        tempFace(4) = backPipeW2
        tempFace(4).Z = wingBackTopHt - cd.HeadHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "BW2"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
    End Sub

    ''' <summary>
    ''' Adds one vertical face per pipe cell, spaced along bearing from backPipeW1. Each face spans
    ''' cd.ExtWd and reaches from invertHt - cd.LegThick down to bottomHt. For example, with ExtWd
    ''' 1.5, CellGap 0.3 and three cells, the faces start at offsets 0, 1.8 and 3.6 and are labelled
    ''' BPB1 to BPB3.
    ''' </summary>
    Private Sub createPrecastHeadwallPipeBottomFaces(ByRef backPipeW1 As Point3, ByVal bearing As Double, ByVal invertHt As Double, ByVal bottomHt As Double)

        System.Diagnostics.Trace.WriteLine("Enter createPrecastHeadwallPipeBottomFaces")
        Dim tempFace(5) As Point3, pt As Short, facePt As Short, nCells As Short, L_pipe As Double
        Dim pt_a, pt_b As Point3, angle As Double
        Dim objModelface As ModelFaceClass
        ''''Creation of the block of each pipe
        nCells = cd.nCells
        angle = 0.0#
        ' When cd.nCells is 0 or negative the loop body never runs and no faces are added.
        For pt = 1 To nCells
            ' Each cell advances by one exterior width plus one gap, so cell pt starts (pt - 1)
            ' steps from backPipeW1.
            L_pipe = (cd.ExtWd + cd.CellGap) * (pt - 1)
            pt_a = Locate3DPoint(backPipeW1, L_pipe, bearing, angle)
            ' pt_b is measured from pt_a, not from backPipeW1, so each face is exactly cd.ExtWd
            ' wide; both points are located with angle 0.
            pt_b = Locate3DPoint(pt_a, cd.ExtWd, bearing, angle)

            tempFace(1) = pt_a
            ' invertHt 8.0 and LegThick 0.2 put the upper edge at 7.8.
            tempFace(1).Z = invertHt - cd.LegThick
            tempFace(2) = pt_a
            tempFace(2).Z = bottomHt
            tempFace(3) = pt_b
            tempFace(3).Z = bottomHt
            tempFace(4) = pt_b
            tempFace(4).Z = invertHt - cd.LegThick
            tempFace(5) = tempFace(1)

            m_CulvertObj.AddModelFace()
            objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            objModelface.ModelLabel = "Head_" & m_Side & "BPB" & CStr(pt)

            ' Uses its own counter facePt because pt is the cell counter of the outer loop.
            For facePt = 1 To 5
                newmodelpoint(objmodelface, tempFace(facePt))
            Next

        Next 'pt

    End Sub
    ''' <summary>
    ''' Adds three apron faces: the top, the bottom and the front. The top keeps the Z of its four
    ''' input points, so it follows whatever slope they carry. The bottom and front are dropped to
    ''' bottomHt.
    ''' </summary>
    Private Sub createPrecastApronFaces(ByRef backInsideW1 As Point3, ByRef backInsideW2 As Point3, _
                                   ByRef frontInsideW1 As Point3, ByRef frontOutsideW1 As Point3, _
                                   ByRef frontInsideW2 As Point3, ByRef frontOutsideW2 As Point3, _
                                   ByVal bottomHt As Double)

        System.Diagnostics.Trace.WriteLine("Enter createPrecastApronFaces")

        Dim tempFace(5) As Point3, pt As Short
        Dim objModelface As ModelFaceClass

        ''''Creation of the Apron top
        tempFace(1) = backInsideW1
        tempFace(2) = backInsideW2
        tempFace(3) = frontInsideW2
        tempFace(4) = frontInsideW1
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Apron_" & m_Side & "T"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ''''Creation of Apron Bottom
        tempFace(1) = frontOutsideW1
        tempFace(1).Z = bottomHt
        ' The back edge of the bottom comes from the back headwall corners, not from
        ' backInsideW1/W2, so the bottom outline differs from the top outline.
        tempFace(2) = m_BackHeadwallW1
        tempFace(2).Z = bottomHt
        tempFace(3) = m_BackHeadwallW2
        tempFace(3).Z = bottomHt
        tempFace(4) = frontOutsideW2
        tempFace(4).Z = bottomHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Apron_" & m_Side & "B"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ''''Creation of Apron front
        tempFace(1) = frontInsideW1
        ' The front face runs from the inside front points at their own Z down to bottomHt.
        tempFace(2) = frontInsideW2
        tempFace(3) = frontInsideW2
        tempFace(3).Z = bottomHt
        tempFace(4) = frontInsideW1
        tempFace(4).Z = bottomHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Apron_" & m_Side & "F"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
    End Sub
    Private Sub createPrecastHWextFaces(ByRef FrontHWextTopW1 As Point3, ByRef BackHWextTopW1 As Point3, _
                ByRef BackHWextTopW2 As Point3, ByRef FrontHWextTopW2 As Point3, ByVal BottomHWextHt As Double, _
                ByRef FrontHWextAtPipeEdgeW1 As Point3, ByRef BackHWextAtPipeEdgeW1 As Point3, _
                ByVal FrontHWextAtPipeEdgeW2 As Point3, ByRef BackHWextAtPipeEdgeW2 As Point3, _
                ByVal BottomOfPipe As Double, ByVal TopOfPipeHt As Double, ByVal HtDiffForCulvertSlope As Double)
        '*********************************************************************************************
        ' To create the Precast head wing extensions faces.
        '
        ' Face will be created in the following sequence followed by the side(s)

        ' T = Top
        ' B = Bottom
        ' F = Face in front of wing
        ' S1 = Side 1
        ' S2 = Side 2
        ' FW1 = Face West 1, face in front of wing on West side
        ' FW2 = Face West 2, face in front of wing on West side

        ' BTW1 = Back Top West 1
        ' BBW1 = Back Bottom West 1
        ' BS1W1 = Back Side 1 West 1
        ' BS2W1 = Back Side 2 West 1

        '**********************************************************************************************
        System.Diagnostics.Trace.WriteLine("Enter createPrecastHWextFaces")
        Dim tempFace(5) As Point3, pt As Short
        Dim objModelface As ModelFaceClass

        'Creation of the Top Face
        tempFace(1) = FrontHWextTopW1
        tempFace(2) = BackHWextTopW1
        tempFace(3) = BackHWextTopW2
        tempFace(4) = FrontHWextTopW2
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtT"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        'Creation of the Bottom
        tempFace(1) = FrontHWextTopW2
        ' All four bottom vertices share BottomHWextHt, so the bottom is flat whatever the Z of
        ' the top points.
        tempFace(1).Z = BottomHWextHt
        tempFace(2) = FrontHWextTopW1
        tempFace(2).Z = BottomHWextHt
        tempFace(3) = BackHWextTopW1
        tempFace(3).Z = BottomHWextHt
        tempFace(4) = BackHWextTopW2
        tempFace(4).Z = BottomHWextHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtB"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ' Face in front of wing for West 1
        tempFace(1) = FrontHWextTopW1
        ' Together with FW2, Fbot and Ftop, the front wall leaves the area between the two
        ' pipe-edge points and between BottomOfPipe and TopOfPipeHt open.
        tempFace(1).Z = TopOfPipeHt
        tempFace(2) = FrontHWextAtPipeEdgeW1
        tempFace(2).Z = TopOfPipeHt
        tempFace(3) = FrontHWextAtPipeEdgeW1
        tempFace(3).Z = BottomOfPipe
        tempFace(4) = FrontHWextTopW1
        tempFace(4).Z = BottomOfPipe
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtFW1"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ' Face in front of wing for West 2

        tempFace(1) = FrontHWextAtPipeEdgeW2
        ' This mirrors the W1 front face, running from the pipe edge to the outer top point.
        tempFace(1).Z = TopOfPipeHt
        tempFace(2) = FrontHWextTopW2
        tempFace(2).Z = TopOfPipeHt
        tempFace(3) = FrontHWextTopW2
        tempFace(3).Z = BottomOfPipe
        tempFace(4) = FrontHWextAtPipeEdgeW2
        tempFace(4).Z = BottomOfPipe
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtFW2"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
        ' Back face under the wing for wing 1
        tempFace(1) = BackHWextTopW1
        ' The back faces are the front openings raised by HtDiffForCulvertSlope. BottomOfPipe 8.0,
        ' TopOfPipeHt 9.2 and HtDiff 0.15 give a back opening from 8.15 to 9.35.
        tempFace(1).Z = BottomOfPipe + HtDiffForCulvertSlope
        tempFace(2) = BackHWextAtPipeEdgeW1
        tempFace(2).Z = BottomOfPipe + HtDiffForCulvertSlope
        tempFace(3) = BackHWextAtPipeEdgeW1
        tempFace(3).Z = TopOfPipeHt + HtDiffForCulvertSlope
        tempFace(4) = BackHWextTopW1
        tempFace(4).Z = TopOfPipeHt + HtDiffForCulvertSlope
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtBW1"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
        ' Back face under the wing for wing 2
        tempFace(1) = BackHWextAtPipeEdgeW2
        tempFace(1).Z = BottomOfPipe + HtDiffForCulvertSlope
        tempFace(2) = BackHWextTopW2
        tempFace(2).Z = BottomOfPipe + HtDiffForCulvertSlope
        tempFace(3) = BackHWextTopW2
        tempFace(3).Z = TopOfPipeHt + HtDiffForCulvertSlope
        tempFace(4) = BackHWextAtPipeEdgeW2
        tempFace(4).Z = TopOfPipeHt + HtDiffForCulvertSlope
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtBW2"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        '************************   SIDES  *************************************
        'Creation of the side face 1***
        tempFace(1) = BackHWextTopW1
        ' The side faces run from the top points at their own Z down to BottomHWextHt.
        tempFace(2) = FrontHWextTopW1
        tempFace(3) = FrontHWextTopW1
        tempFace(3).Z = BottomHWextHt
        tempFace(4) = BackHWextTopW1
        tempFace(4).Z = BottomHWextHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtS1"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        'Creation of the face 2***
        tempFace(1) = FrontHWextTopW2
        tempFace(2) = BackHWextTopW2
        tempFace(3) = BackHWextTopW2
        tempFace(3).Z = BottomHWextHt
        tempFace(4) = FrontHWextTopW2
        tempFace(4).Z = BottomHWextHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtS2"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
        ' Face
        tempFace(1) = FrontHWextTopW1
        ' This front strip under the opening spans the full width, from BottomHWextHt up to
        ' BottomOfPipe.
        tempFace(1).Z = BottomHWextHt
        tempFace(2) = FrontHWextTopW1
        tempFace(2).Z = BottomOfPipe
        tempFace(3) = FrontHWextTopW2
        tempFace(3).Z = BottomOfPipe
        tempFace(4) = FrontHWextTopW2
        tempFace(4).Z = BottomHWextHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtFbot"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
        ' Face
        tempFace(1) = BackHWextTopW2
        ' The back strip under the opening uses the raised bottom, BottomOfPipe +
        ' HtDiffForCulvertSlope, as its top edge.
        tempFace(1).Z = BottomHWextHt
        tempFace(2) = BackHWextTopW2
        tempFace(2).Z = BottomOfPipe + HtDiffForCulvertSlope
        tempFace(3) = BackHWextTopW1
        tempFace(3).Z = BottomOfPipe + HtDiffForCulvertSlope
        tempFace(4) = BackHWextTopW1
        tempFace(4).Z = BottomHWextHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtBbot"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
        ' Face
        tempFace(1) = FrontHWextTopW1
        ' Vertices 1 and 2 keep the Z of the front top points, so this strip runs from the
        ' extension top down to TopOfPipeHt.
        tempFace(2) = FrontHWextTopW2
        tempFace(3) = FrontHWextTopW2
        tempFace(3).Z = TopOfPipeHt
        tempFace(4) = FrontHWextTopW1
        tempFace(4).Z = TopOfPipeHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtFtop"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ' Face
        tempFace(1) = BackHWextTopW1
        ' Vertices 3 and 4 keep the Z of the back top points, so this strip runs from TopOfPipeHt
        ' + HtDiffForCulvertSlope up to the top.
        tempFace(1).Z = TopOfPipeHt + HtDiffForCulvertSlope
        tempFace(2) = BackHWextTopW2
        tempFace(2).Z = TopOfPipeHt + HtDiffForCulvertSlope
        tempFace(3) = BackHWextTopW2
        tempFace(4) = BackHWextTopW1
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "Head_" & m_Side & "ExtBtop"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

    End Sub
    ''' <summary>
    ''' Adds six cutoff wall faces, labelled T, B, F, S1, S2 and K. The top keeps the Z of the four
    ''' passed points, and every other face is extruded straight down from them to bottomHt.
    ''' </summary>
    Private Sub createPrecastCOwallFaces(ByRef TopInsideW1 As Point3, ByRef TopOutsideW1 As Point3, _
                ByRef TopInsideW2 As Point3, ByRef TopOutsideW2 As Point3, ByVal bottomHt As Double)

        System.Diagnostics.Trace.WriteLine("Enter createPrecastCOwallFaces")
        Dim tempFace(5) As Point3, pt As Short
        Dim objModelface As ModelFaceClass
        ' **********************************************
        'Creation of the COWall Top Face
        tempFace(1) = TopInsideW1
        tempFace(2) = TopInsideW2
        tempFace(3) = TopOutsideW2
        tempFace(4) = TopOutsideW1
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "CutoffWall_" & m_Side & "T"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        'Creation face of the COWall Bottom 
        tempFace(1) = TopInsideW2
        ' The bottom repeats the top corners at bottomHt but starts from TopInsideW2, in a
        ' different order from the top.
        tempFace(1).Z = bottomHt
        tempFace(2) = TopOutsideW2
        tempFace(2).Z = bottomHt
        tempFace(3) = TopOutsideW1
        tempFace(3).Z = bottomHt
        tempFace(4) = TopInsideW1
        tempFace(4).Z = bottomHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "CutoffWall_" & m_Side & "B"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ' Face of the COWall Front
        tempFace(1) = TopOutsideW1
        tempFace(2) = TopOutsideW2
        tempFace(3) = TopOutsideW2
        tempFace(3).Z = bottomHt
        tempFace(4) = TopOutsideW1
        tempFace(4).Z = bottomHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "CutoffWall_" & m_Side & "F"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ' Face of the COWall side 1
        tempFace(1) = TopInsideW1
        tempFace(2) = TopOutsideW1
        tempFace(3) = TopOutsideW1
        tempFace(3).Z = bottomHt
        tempFace(4) = TopInsideW1
        tempFace(4).Z = bottomHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "CutoffWall_" & m_Side & "S1"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ' Face of the COWall side 2
        tempFace(1) = TopInsideW2
        ' S2 drops to bottomHt on its second vertex, while S1 does so on its third, so the two
        ' sides run in opposite order.
        tempFace(2) = TopInsideW2
        tempFace(2).Z = bottomHt
        tempFace(3) = TopOutsideW2
        tempFace(3).Z = bottomHt
        tempFace(4) = TopOutsideW2
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "CutoffWall_" & m_Side & "S2"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next


        ' Face of the COWall inside
        tempFace(1) = TopInsideW1
        tempFace(2) = TopInsideW1
        tempFace(2).Z = bottomHt
        tempFace(3) = TopInsideW2
        tempFace(3).Z = bottomHt
        tempFace(4) = TopInsideW2
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = "CutoffWall_" & m_Side & "K"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
    End Sub

    Private Sub createPrecastWingFaces(ByVal wingSide As String, ByRef backInside As Point3, _
                        ByRef backOutside As Point3, ByRef backOutsideHead As Point3, _
                        ByRef frontInside As Point3, ByRef frontOutside As Point3, _
                        ByVal WingFrontTopHt As Double, ByVal wingBackTopHt As Double, _
                        ByVal bottomHt As Double)

        System.Diagnostics.Trace.WriteLine("Enter createPrecastWingFaces")
        ' Sized 6 because the far-side face has five corners plus the closing point; the other
        ' faces use only entries 1 to 5.
        Dim tempFace(6) As Point3, pt As Short, objModelface As ModelFaceClass

        '''Creation of the side face 1 that is close to road
        tempFace(1) = backInside
        ' Vertices 1 and 2 keep the Z of backInside and frontInside, and the top edge rises from
        ' WingFrontTopHt at the front to wingBackTopHt at the back.
        tempFace(2) = frontInside
        tempFace(3) = frontInside
        tempFace(3).Z = WingFrontTopHt
        tempFace(4) = backInside
        tempFace(4).Z = wingBackTopHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = wingSide & "_" & m_Side & "V1"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        ' Only the exact value "Wing2" triggers Reverse_Points. It runs after the point loop, so
        ' it acts on a face that already holds all its points; the same step follows each wing
        ' face.
        If wingSide = "Wing2" Then
            Reverse_Points(objModelface)
        End If


        '''Creation of the side face 2 that is far from the road
        tempFace(1) = backOutsideHead
        tempFace(1).Z = wingBackTopHt
        tempFace(2) = backOutside
        tempFace(2).Z = wingBackTopHt
        tempFace(3) = frontOutside
        tempFace(3).Z = WingFrontTopHt
        tempFace(4) = frontOutside
        tempFace(4).Z = bottomHt
        ' backOutsideHead gives the full-height back edge, from wingBackTopHt down to bottomHt,
        ' while backOutside adds a fifth corner on the top edge.
        tempFace(5) = backOutsideHead
        tempFace(5).Z = bottomHt
        tempFace(6) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = wingSide & "_" & m_Side & "V2"

        For pt = 1 To 6
            newmodelpoint(objmodelface, tempFace(pt))
        Next
        If wingSide = "Wing2" Then
            Reverse_Points(objModelface)
        End If

        '''Creation of the wing front face
        tempFace(1) = frontInside
        ' The front face runs from WingFrontTopHt down to bottomHt between the inside and outside
        ' front points.
        tempFace(1).Z = WingFrontTopHt
        tempFace(2) = frontInside
        tempFace(2).Z = bottomHt
        tempFace(3) = frontOutside
        tempFace(3).Z = bottomHt
        tempFace(4) = frontOutside
        tempFace(4).Z = WingFrontTopHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = wingSide & "_" & m_Side & "F"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next
        If wingSide = "Wing2" Then
            Reverse_Points(objModelface)
        End If


        '''''Creation of the top face of the wing
        tempFace(1) = backOutside
        ' All four corners are set explicitly, so the top slopes from wingBackTopHt at the back to
        ' WingFrontTopHt at the front.
        tempFace(1).Z = wingBackTopHt
        tempFace(2) = backInside
        tempFace(2).Z = wingBackTopHt
        tempFace(3) = frontInside
        tempFace(3).Z = WingFrontTopHt
        tempFace(4) = frontOutside
        tempFace(4).Z = WingFrontTopHt
        tempFace(5) = tempFace(1)

        m_CulvertObj.AddModelFace()
        objModelface = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

        objModelface.ModelLabel = wingSide & "_" & m_Side & "T"

        For pt = 1 To 5
            newmodelpoint(objmodelface, tempFace(pt))
        Next

        If wingSide = "Wing2" Then
            Reverse_Points(objModelface)
        End If
    End Sub
    Private Sub createExcavationOutlines(ByRef pipeW1 As Point3, ByRef pipeW2 As Point3, _
                                  ByRef backOutsideW1 As Point3, ByRef backOutsideW2 As Point3, _
                                  ByRef frontOutsideW1 As Point3, ByRef frontOutsideW2 As Point3, _
                                  ByRef frontInsideW1 As Point3, ByRef frontInsideW2 As Point3, _
                                  ByRef OutsideTopCutoffWallW1 As Point3, ByRef OutsideTopCutoffWallW2 As Point3, _
                                  ByVal invertHt As Double, ByVal bottomHt As Double, ByVal wingBackTopHt As Double)

        System.Diagnostics.Trace.WriteLine("*** Enter createExcavationOutlines")

        'To provide information to the backfill procedure and to the excavation procedure
        'To display Excavation around the Left entrance
        '   Create left excavation
        'one-sided 3  points
        If m_Side = "L" Then
            m_ExcavCul_Left(1) = pipeW1
            ' Each point sits cd.DeckThick + cd.BedThick below the pipe, so a Z of 9.0 with
            ' thicknesses 0.2 and 0.15 gives 8.65.
            m_ExcavCul_Left(1).Z = pipeW1.Z - (cd.DeckThick + cd.BedThick)
            ' Entry 2 repeats entry 1, so the three slots hold only two distinct points.
            m_ExcavCul_Left(2) = m_ExcavCul_Left(1)
            m_ExcavCul_Left(3) = pipeW2
            m_ExcavCul_Left(3).Z = pipeW2.Z - (cd.DeckThick + cd.BedThick)
        Else
            '   Create right excavation
            ' one-sided 3  points
            m_ExcavCul_Right(4) = pipeW1
            m_ExcavCul_Right(4).Z = pipeW1.Z - (cd.DeckThick + cd.BedThick)
            m_ExcavCul_Right(5) = m_ExcavCul_Right(4)
            m_ExcavCul_Right(6) = pipeW2
            m_ExcavCul_Right(6).Z = pipeW2.Z - (cd.DeckThick + cd.BedThick)
        End If


        ' m_ExcavEnd and m_IO are overwritten on every call, whichever side is being built, so
        ' they hold only the most recent end. A consumer needing both ends must read them between
        ' calls.
        m_ExcavEnd(1) = backOutsideW1
        m_ExcavEnd(2) = frontOutsideW1
        m_ExcavEnd(3) = frontInsideW1
        m_ExcavEnd(4) = frontInsideW2
        m_ExcavEnd(5) = frontOutsideW2
        m_ExcavEnd(6) = backOutsideW2

        Dim i As Short
        For i = 1 To 6
            ' bottomHt 7.4 becomes 7.35 for all six points.
            m_ExcavEnd(i).Z = bottomHt - 0.05 'to go a little deeper to avoit spill over the blocks
        Next

        ' m_IO holds eleven points. The cutoff wall and front points sit at invertHt, and the back
        ' headwall corners sit at wingBackTopHt - cd.HeadHt.
        m_IO(1) = OutsideTopCutoffWallW1
        m_IO(1).Z = invertHt
        m_IO(2) = frontInsideW1
        m_IO(2).Z = invertHt
        m_IO(3) = frontOutsideW1
        m_IO(3).Z = invertHt
        m_IO(4) = m_BackHeadwallW1
        m_IO(4).Z = wingBackTopHt - cd.HeadHt
        ' Slots 4 to 6 hold the same W1 corner and slots 7 and 8 the same W2 corner, so the
        ' outline repeats these points.
        m_IO(5) = m_IO(4)
        m_IO(6) = m_IO(4)
        m_IO(7) = m_BackHeadwallW2
        m_IO(7).Z = wingBackTopHt - cd.HeadHt
        m_IO(8) = m_IO(7)
        m_IO(9) = frontOutsideW2
        m_IO(9).Z = invertHt
        m_IO(10) = frontInsideW2
        m_IO(10).Z = invertHt
        m_IO(11) = OutsideTopCutoffWallW2
        m_IO(11).Z = invertHt
    End Sub

    ''' <summary>
    ''' Declared without an access modifier inside a Module, so it is Public. It expects facePoints
    ''' to be used from index 1 and ignores index 0. It turns the vertical face into a flat outline
    ''' of horizontal position against height and returns Polygon_Area of that outline.
    ''' </summary>
    Function areaOfVerticalFace(ByRef facePoints() As Point3, ByVal faceBearing As Double, ByRef orig As Point3) As Double

        System.Diagnostics.Trace.WriteLine("Enter areaOfVerticalFace")
        Dim area As Double = 0#, rotated_Point As Point3, pt As Short
        Dim outline_X() As Double
        ' ReDim Preserve on an unallocated array creates one element at index 0 holding 0. That
        ' element stays in the arrays passed to Polygon_Area.
        ReDim Preserve outline_X(0)
        Dim outline_Z() As Double
        ReDim Preserve outline_Z(0)
        For pt = 1 To UBound(facePoints)
            ' Each point is rotated about orig by -(PI/2 - faceBearing), so a faceBearing of PI/2
            ' gives a zero angle and the X values pass through unchanged.
            rotated_Point = Rotate3DPoint(-(Math.PI / 2 - faceBearing), 0#, orig, facePoints(pt))
            ReDim Preserve outline_X(pt)
            outline_X(pt) = rotated_Point.X
            ReDim Preserve outline_Z(pt)
            ' The height is taken from the original point rather than from rotated_Point.
            outline_Z(pt) = facePoints(pt).Z
        Next
        ' If facePoints has an upper bound of 0, the loop is skipped and each outline array holds
        ' only its initial element.
        area = Polygon_Area(outline_X, outline_Z)
        Return area
    End Function
End Module
