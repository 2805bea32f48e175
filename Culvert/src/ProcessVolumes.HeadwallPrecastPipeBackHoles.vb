' Builds the back headwall extension faces of a precast headwall for the side in m_Side: one face
' tracing the pipe hole outlines, and rectangular gap faces around the holes. The range of pipes
' and the walk direction come from m_Side, m_Dir and cd.Skewed. Each hole outline is fetched
' through Get_Headwall_Pipehole_Coords. While the outlines are walked, gap corners are collected
' in Prect, which is then split into groups of four, and each group becomes a closed face. New
' faces are appended with AddModelFace and then read back as the last face.
Option Strict Off
Option Explicit On

Imports System.Math
Imports CULVERTLIBRARY
Imports CULVERTLIBRARY.ModMain
Imports CULVERTLIBRARY.CulvertDataClass
Imports CULVERTLIBRARY.CulvertClass
Imports CULVERTLIBRARY.ModelFaceClass
Imports System.Runtime.InteropServices
Imports System.Reflection

Partial Module ProcessVolumes

#Region "declaration"
#End Region

#Region "Precast Headwalls"

    ''' <summary>
    ''' HeadWidth is only read, to offset heights for the culvert slope; F1Height_Back and
    ''' F2Height_Back are outputs that both end at the same value.
    ''' </summary>
    Private Sub Get_Headwall_Coords_PRECAST_HWext_PipeBackHoles(ByRef BackInvertUnderHead As Point3, ByRef HeadWidth As Double, ByRef F1Height_Back As Double, ByRef F2Height_Back As Double)

        Trace.WriteLine("Get_Headwall_Coords_PRECAST_HWext_PipeBackHoles")
        Dim H_Drop As Double

        Dim i, j As Short
        Dim BHT, THT As Double
        Dim Pip1(0) As Point3
        Dim p1 As Point3
        Dim ist_pipe, iend_pipe, istep_pipe As Short
        Dim ist_hole, iend_hole, istep_hole As Short
        Dim Prect(0) As Point3

        THT = m_BackHeadwallExtTopHt
        BHT = m_BackHeadwallExtBotHt
        ' Both heights start at the extension top, and they keep that value when no hole face is
        ' cut.
        F1Height_Back = THT
        F2Height_Back = F1Height_Back

        'work out whether left or right hand pipes being searched for
        If m_Side = "L" Then 'Left Pipes
            ' Left holes are walked upward from 1 when m_Dir = 1 and downward from the count
            ' otherwise; the right branch mirrors this. On a skewed culvert the far end hole is
            ' skipped, so 4 left holes with m_Dir = 1 give pipes 1 to 3.
            If m_Dir = 1 Then
                ist_pipe = 1
                iend_pipe = m_CulvertObj.NoOfLeftHeadHoles
                If cd.Skewed Then iend_pipe = m_CulvertObj.NoOfLeftHeadHoles - 1
                istep_pipe = iend_pipe + 1
                istep_hole = 1
            Else
                ist_pipe = m_CulvertObj.NoOfLeftHeadHoles
                iend_pipe = 1
                If cd.Skewed Then iend_pipe = 2
                istep_pipe = 1
                istep_hole = -1
            End If
        Else 'Right pipes
            If m_Dir = 1 Then
                ist_pipe = m_CulvertObj.NoOfRightHeadHoles
                iend_pipe = 1
                If cd.Skewed Then iend_pipe = 2
                istep_pipe = 1
                istep_hole = -1
            Else
                ist_pipe = 1
                iend_pipe = m_CulvertObj.NoOfRightHeadHoles
                If cd.Skewed Then iend_pipe = m_CulvertObj.NoOfRightHeadHoles - 1
                istep_pipe = iend_pipe + 1
                istep_hole = 1
            End If
        End If

        ' Subtracting H_Drop raises every Z by slope times width: a slope of 0.02 and a width of
        ' 1.5 give H_Drop = -0.03, so a top of 2.0 becomes 2.03.
        H_Drop = -m_CulvertSlope * HeadWidth

        'first point
        ReDim Preserve Prect(UBound(Prect) + 1)
        ' Index 0 of Prect stays unused, so points go in from 1; the opening pair is the W1 edge,
        ' top then bottom, taking W1's position with its Z replaced.
        Prect(UBound(Prect)) = m_BackHeadwallExtW1
        Prect(UBound(Prect)).Z = m_BackHeadwallExtTopHt - H_Drop
        Trace.WriteLine("init prect z=" & Prect(UBound(Prect)).Z)

        ReDim Preserve Prect(UBound(Prect) + 1)
        Prect(UBound(Prect)) = m_BackHeadwallExtW1
        Prect(UBound(Prect)).Z = m_BackHeadwallExtBotHt - H_Drop

        Dim m, pipeHole As ModelFaceClass

        'cut holes unless the culvert is a skewed single cell
        If cd.nCells <> 1 Or (cd.nCells = 1 And Not cd.Skewed) Then
            m_CulvertObj.AddModelFace()
            m = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            m.ModelLabel = "HoleBack_" & m_Side & "ExtF1"

            Trace.WriteLine("ist_pipe,iend_pipe=" & ist_pipe & " " & iend_pipe)
            ' The loop steps by istep_hole (+1 or -1), so the pipes and their outline points are
            ' walked in the same direction.
            For i = ist_pipe To iend_pipe Step istep_hole

                Trace.WriteLine("pipe=" & i)

                'get next pipe hole
                If m_Side = "L" Then
                    pipeHole = m_CulvertObj.LeftHeadHole(i)
                Else
                    pipeHole = m_CulvertObj.RightHeadHole(i)
                End If

                Get_Headwall_Pipehole_Coords(m_AlignmentBearing, pipeHole, BackInvertUnderHead, Pip1)

                If istep_hole = 1 Then
                    ist_hole = 1
                    iend_hole = UBound(Pip1)
                Else
                    ist_hole = UBound(Pip1)
                    iend_hole = 1
                End If
                Trace.WriteLine("ist_hole,iend_hole=" & ist_hole & " " & iend_hole)

                ' This is reset for each pipe, so after the loop it holds the highest outline Z of
                ' the last pipe walked.
                F1Height_Back = -999999

                For j = ist_hole To iend_hole Step istep_hole

                    m.AddModelPoint()
                    m.ModelPoint(m.NoofModelPoints).X = Pip1(j).X
                    m.ModelPoint(m.NoofModelPoints).Y = Pip1(j).Y
                    m.ModelPoint(m.NoofModelPoints).Z = Pip1(j).Z

                    'change f1 height to highest point of holes 
                    F1Height_Back = IIf(F1Height_Back < Pip1(j).Z, Pip1(j).Z, F1Height_Back)

                    ' The 9th outline point of the walk adds a gap corner pair, bottom then top;
                    ' the 25th point below adds top then bottom. An outline with fewer points adds
                    ' no pair at that index.
                    If j = ist_hole + 8 * istep_hole Then
                        'add points for 2/3rds F1 heights
                        ReDim Preserve Prect(UBound(Prect) + 1)
                        Prect(UBound(Prect)) = Pip1(j)
                        Prect(UBound(Prect)).Z = BHT - H_Drop

                        ReDim Preserve Prect(UBound(Prect) + 1)
                        Prect(UBound(Prect)) = Pip1(j)
                        Prect(UBound(Prect)).Z = THT - H_Drop
                    End If

                    If j = ist_hole + 24 * istep_hole Then
                        'add points for 2/3rds F1 heights
                        ReDim Preserve Prect(UBound(Prect) + 1)
                        Prect(UBound(Prect)) = Pip1(j)
                        Prect(UBound(Prect)).Z = THT - H_Drop

                        ReDim Preserve Prect(UBound(Prect) + 1)
                        Prect(UBound(Prect)) = Pip1(j)
                        Prect(UBound(Prect)).Z = BHT - H_Drop
                    End If
                Next
                Trace.WriteLine("f1height_back=" & F1Height_Back)

            Next
            Trace.WriteLine("f1height_back=" & F1Height_Back)

            ' The hole face is reversed for m_Dir = 1, while the gap faces below are reversed for
            ' m_Dir = -1.
            If m_Dir = 1 Then
                Reverse_Points(m)
            End If

        End If

        ' Each group of four runs top, bottom, bottom, top, so indices 1, 5, 9 … and 4, 8, 12 …
        ' are top corners and are set to F1Height_Back. The W2 pair is added after this step and
        ' keeps its own heights.
        For i = 1 To UBound(Prect) Step 4
            Prect(i).Z = F1Height_Back
        Next
        For i = 4 To UBound(Prect) Step 4
            Prect(i).Z = F1Height_Back
        Next

        F2Height_Back = F1Height_Back

        'last 2 points
        ReDim Preserve Prect(UBound(Prect) + 1)
        ' The closing W2 pair, bottom then top, completes the last group. With no holes, Prect
        ' holds only W1 top, W1 bottom, W2 bottom and W2 top, which makes one rectangle.
        Prect(UBound(Prect)) = m_BackHeadwallExtW2
        Prect(UBound(Prect)).Z = m_BackHeadwallExtBotHt - H_Drop

        ReDim Preserve Prect(UBound(Prect) + 1)
        Prect(UBound(Prect)) = m_BackHeadwallExtW2
        Prect(UBound(Prect)).Z = m_BackHeadwallExtTopHt - H_Drop

        'rectangular gaps
        Trace.WriteLine("ubound(prect)=" & UBound(Prect))
        For i = 1 To UBound(Prect) Step 4
            ' The loop stops once fewer than four points remain; one pipe gives 8 points and faces
            ' built from indices 1 and 5.
            If (i + 3 > UBound(Prect)) Then Exit Sub
            m_CulvertObj.AddModelFace()
            m = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

            m.ModelLabel = "PipeGapBack_" & m_Side & "ExtF_" & i
            'NOTE THAT ALWAYS GOES LEFT TO RIGHT PICKING UP POINTS
            Trace.WriteLine("i=" & i)
            For j = 1 To 4
                Trace.WriteLine("p no=" & i + j - 1)
                Trace.WriteLine("prect x=" & Prect(i + j - 1).X)
                NewModelPoint(m, Prect(i + j - 1))
            Next

            'create loop 
            m.AddModelPoint()
            ' Repeating the first corner closes the face as a loop of five points.
            m.ModelPoint(m.NoofModelPoints).X = m.ModelPoint(1).X
            m.ModelPoint(m.NoofModelPoints).Y = m.ModelPoint(1).Y
            m.ModelPoint(m.NoofModelPoints).Z = m.ModelPoint(1).Z

            If m_Dir = -1 Then Reverse_Points(m)

        Next

    End Sub
#End Region

End Module
