' Writes culvert diagnostics to the Trace listeners, one label and value per line. One routine
' lists the input dimensions from cd along with the four headwall displacements from m_CulvertObj.
' The other prints a point's coordinates.
Option Strict Off
Option Explicit On

Imports System.Math
Imports CG = CulvertLibrary.CommonGeometry
Imports CulvertLibrary

Partial Module ProcessVolumes

    ''' <summary>
    ''' Option Strict Off lets each numeric value be converted implicitly when it is joined to its
    ''' label string.
    ''' </summary>
    Private Sub TraceInputValues()
        Trace.WriteLine("SKEW NO= " & cd.SkewNo)
        Trace.WriteLine("SKEW ANGLE= " & cd.SkewAngle)
        Trace.WriteLine("EXTERNAL WIDTH= " & cd.ExtWd)
        Trace.WriteLine("INTERNAL HEIGHT= " & cd.IntHt)
        Trace.WriteLine("DECK THICKNESS= " & cd.DeckThick)
        Trace.WriteLine("LEG THICKNESS= " & cd.LegThick)
        ' The value labelled as pipe spacing comes from CellGap, so search output by label rather
        ' than by field name.
        Trace.WriteLine("PIPE SPACING= " & cd.CellGap)
        Trace.WriteLine("NO OF CELLS= " & cd.nCells)
        Trace.WriteLine("HEADWALL HT= " & cd.HeadHt)
        Trace.WriteLine("HEADWALL WD= " & cd.HeadWd)
        Trace.WriteLine("Right BATTER SLOPE= " & cd.RightBatterSlope)
        Trace.WriteLine("LEFT BATTER SLOPE= " & cd.LeftBatterSlope)
        Trace.WriteLine("WING WIDTH= " & cd.WingWd)
        Trace.WriteLine("WING WALL TYPE= " & cd.WingwallType)
        Trace.WriteLine("FOOTING OVERHANG= " & cd.FootOH)
        Trace.WriteLine("NO OF SLAB LINKS= " & cd.nSlabs)
        Trace.WriteLine("NO OF base overhang= " & cd.BaseOH)
        Trace.WriteLine("LeftHeadwallXDisplacement=" & m_CulvertObj.LeftHeadwallXDisplacement)
        Trace.WriteLine("RightHeadwallXDisplacement=" & m_CulvertObj.RightHeadwallXDisplacement)
        Trace.WriteLine("LeftHeadwallZDisplacement=" & m_CulvertObj.LeftHeadwallZDisplacement)
        Trace.WriteLine("RightHeadwallZDisplacement=" & m_CulvertObj.RightHeadwallZDisplacement)
        Trace.WriteLine("bedthick=" & cd.BedThick)
    End Sub
#If Trace <> 0 Then
    ''' <summary>
    ''' This routine is compiled only when the Trace constant is nonzero, so any call to it must sit
    ''' under the same condition or the build fails.
    ''' </summary>
    Public Sub printPoint(pointName As String, ByRef facePoint As Point3)
        Trace.WriteLine("point " & pointName)
        Trace.WriteLine("x=" & facePoint.X)
        Trace.WriteLine("y=" & facePoint.Y)
        Trace.WriteLine("z=" & facePoint.Z)
    End Sub
#End If
End Module
