' Helpers that build and adjust culvert model geometry and record labelled output values. Model
' face points are indexed from 1, so slot 0 of each temporary array stays unused, and every
' reordering copies through a buffer before writing back to the face. Split_Face divides one point
' array into two point lists. Get_3dPoint places a point by plan offset, bearing and vertical
' angle. The two Update_ModelValue routines append a labelled value to the culvert object, and
' RCPPrecastWingSkewWidth finds a wing distance by stepped search.
Imports CulvertLibrary.Pipes
Imports CulvertLibrary.PhysicalModel
Imports CulvertLibrary
Imports Culvert.CulvertGeneral
Imports ALVORA.TMR.Text
Imports System.Math

Partial Module ProcessVolumes

    ''' <summary>
    ''' Appends a point to the face, then copies the coordinates into the new last entry, which sits
    ''' at the count AddModelPoint has just raised.
    ''' </summary>
    Private Sub NewModelPoint(ByRef cm As ModelFaceClass, ByRef p As Point3)

        cm.AddModelPoint()
        cm(cm.NoofModelPoints).X = p.X
        cm(cm.NoofModelPoints).Y = p.Y
        cm(cm.NoofModelPoints).Z = p.Z

    End Sub

    Private Sub Reverse_Points(ByRef cm As ModelFaceClass)
        Dim tp(0) As Point3
        Dim i As Int16

        ' The buffer is needed because swapping in place through a single pass would overwrite
        ' points before they are read; with 3 points, tp(1)=cm(3), tp(2)=cm(2), tp(3)=cm(1).
        ReDim Preserve tp(cm.NoofModelPoints)

        For i = cm.NoofModelPoints To 1 Step -1
            tp(cm.NoofModelPoints - i + 1).X = cm(i).X
            tp(cm.NoofModelPoints - i + 1).Y = cm(i).Y
            tp(cm.NoofModelPoints - i + 1).Z = cm(i).Z

        Next i
        For i = 1 To cm.NoofModelPoints
            cm(i).X = tp(i).X
            cm(i).Y = tp(i).Y
            cm(i).Z = tp(i).Z
        Next i

    End Sub


    ''' <summary>
    ''' Rotates the face so point iSt comes first, keeping the count unchanged. For 5 points and
    ''' iSt=3, the new order is 3,4,5,2,3, so point 1 is dropped and iSt appears at both ends.
    ''' </summary>
    Private Sub Change_Order(ByRef cm As ModelFaceClass, ByRef iSt As Int16)
        Dim tp(0) As Point3
        Dim i As Int16

        For i = iSt To cm.NoofModelPoints
            ReDim Preserve tp(UBound(tp) + 1)
            tp(UBound(tp)).X = cm(i).X
            tp(UBound(tp)).Y = cm(i).Y
            tp(UBound(tp)).Z = cm(i).Z
        Next i
        For i = 2 To iSt
            ReDim Preserve tp(UBound(tp) + 1)
            tp(UBound(tp)).X = cm(i).X
            tp(UBound(tp)).Y = cm(i).Y
            tp(UBound(tp)).Z = cm(i).Z


        Next i
        For i = 1 To cm.NoofModelPoints
            cm(i).X = tp(i).X
            cm(i).Y = tp(i).Y
            cm(i).Z = tp(i).Z
        Next i
    End Sub


    Private Sub Split_Face(ByRef pIn() As Point3, ByRef iS1 As Int16, ByRef iM As Int16, ByRef iS2 As Int16, ByRef p1() As Point3, _
                   ByRef p2() As Point3)
        Trace.WriteLine("Enter split_face")
        ' Both outputs are reset to a lone unused slot 0, so an exit through any guard below
        ' returns them with no points.
        ReDim Preserve p1(0)
        ReDim Preserve p2(0)

        ' The guards require 1 <= iS1 <= iM <= iS2 <= UBound(pIn).
        If iS1 < 1 Then Exit Sub
        If iS1 > iM Then Exit Sub
        If iM > UBound(pIn) Then Exit Sub
        If iM > iS2 Then Exit Sub
        If iS2 > UBound(pIn) Then Exit Sub
        Trace.WriteLine("is1=" & CStr(iS1))
        Trace.WriteLine("im=" & CStr(iM))
        Trace.WriteLine("is2=" & CStr(iS2))

        Dim i As Int16
        ' p1 takes pIn(iS1..iM) and then pIn(1..iS1). p2 takes pIn(iS2..end) and then
        ' pIn(iM..iS2). With 6 points and iS1=2, iM=4, iS2=5, p1 is 2,3,4,1,2 and p2 is 5,6,4,5.
        For i = iS1 To iM
            ReDim Preserve p1(UBound(p1) + 1)
            p1(UBound(p1)) = pIn(i)
            printPoint("i", pIn(i))
            printPoint("ii=", p1(UBound(p1)))
        Next i
        For i = 1 To iS1
            ReDim Preserve p1(UBound(p1) + 1)
            p1(UBound(p1)) = pIn(i)
            printPoint("i2", pIn(i))
            printPoint("ii2=", p1(UBound(p1)))
        Next i
        For i = iS2 To UBound(pIn)
            ReDim Preserve p2(UBound(p2) + 1)
            p2(UBound(p2)) = pIn(i)
            printPoint("ip2", pIn(i))
            printPoint("iip=", p2(UBound(p2)))
        Next i
        For i = iM To iS2
            ReDim Preserve p2(UBound(p2) + 1)
            p2(UBound(p2)) = pIn(i)
            printPoint("ip22", pIn(i))
            printPoint("iip2=", p2(UBound(p2)))
        Next i


    End Sub

    Private Sub Get_3dPoint(ByRef StartPt As Point3, ByRef dSquareDist As Double, ByRef dSquareBearing As Double, ByRef dSkewDist As Double, _
                           ByRef dSlopeBearing As Double, ByRef dVertang As Double, ByRef iMode As Int16, ByRef p As Point3)
        Trace.WriteLine("Enter Get_3dPoint")
        'Calculate a 3-D point. *************************************************************
        ' iMode=1, calculate from unfactored dim and bearing
        ' iMode>=2, use user specified xyz values  from survey file if available. Otherwire as for 1.

        'Find the (unfactored) top inlet centreline plan location

        Dim tp As Point3
        Dim dtotDist As Double
        Trace.WriteLine("SquareDist=" & CStr(dSquareDist))
        Trace.WriteLine("m_squarebearing=" & CStr(dSquareBearing))
        Trace.WriteLine("SkewDist=" & CStr(dSkewDist))
        Trace.WriteLine("slopebearing=" & CStr(dSlopeBearing))
        Trace.WriteLine("Vertang=" & CStr(dVertang))
        ' Finds the plan point reached from StartPt along the square bearing, and keeps it at the
        ' start level.
        tp = Geometry.LocatePoint(StartPt, dSquareDist, dSquareBearing)
        tp.Z = StartPt.Z
        If iMode = 1 Then
            'else, use unfactored distance
            dtotDist = Sqrt((dSkewDist ^ 2) - (dSquareDist ^ 2))
        Else 'uwer specified values are to be used      
            dtotDist = dSkewDist
        End If
        p = Geometry.Locate3DPoint(tp, dtotDist, dSlopeBearing, dVertang)
    End Sub

    Public Sub Update_ModelValue(ByRef culvertobj As CulvertClass, ByVal CulvertComponent As String, ByVal side As String, _
                                          ByVal ModelLabel As String, ByRef ModelValue As Double)
        culvertobj.AddModelValue()
        With culvertobj.ModelValue(culvertobj.NoOfModelValues)
            ' The number is stored as text with three decimals, so 2.5 becomes "2.500".
            .Value = Format(ModelValue, "0.000")
            If side = "L" Then
                ' "L" gives a Left label, and any other side value falls through to Right.
                .Label = CulvertComponent & "_Left_" & ModelLabel
            Else
                .Label = CulvertComponent & "_Right_" & ModelLabel
            End If
        End With
    End Sub

    Public Sub Update_ModelValue_Text(ByRef culvertobj As CulvertClass, ByVal CulvertComponent As String, ByVal side As String, _
                                          ByVal ModelLabel As String, ByRef ModelValue As String)
        culvertobj.AddModelValue()

        With culvertobj.ModelValue(culvertobj.NoOfModelValues)
            ' Stores the text exactly as given, with no formatting, using the same label rule as
            ' the numeric version.
            .Value = ModelValue
            If side = "L" Then
                .Label = CulvertComponent & "_Left_" & ModelLabel
            Else
                .Label = CulvertComponent & "_Right_" & ModelLabel
            End If
        End With
    End Sub

    Private Function RCPPrecastWingSkewWidth(ByVal ApronDim As Double, ByVal JDim As Double) As Double
        Trace.WriteLine("Enter RCPPrecastWingAngle")
        Dim td, tAngle, tWingWd, delrd As Double
        Dim tdSquare As Double = 0.0
        Dim f As Boolean = True

        ' Coarse search in 0.005 steps starting from cd.WingWd. The slanted distance td is
        ' projected square by the cosine of the angle from JDim - td over ApronDim, and the search
        ' stops at the first td whose projection reaches cd.WingWd.
        delrd = 0.005
        td = cd.WingWd
        While f And (td >= cd.WingWd)
            td = td + delrd
            Trace.WriteLine("Trial Distance=" & CStr(td))
            tAngle = Atan2((JDim - td), ApronDim)
            Trace.WriteLine("TrialAngle = " & CStr(tAngle * 180 / Math.PI))
            tWingWd = td * Cos(tAngle)
            Trace.WriteLine("Trial square wing width=" & CStr(tWingWd))
            Trace.WriteLine("wing  width required=" & CStr(cd.WingWd))
            If tWingWd >= cd.WingWd Then Exit While

        End While
        Trace.WriteLine("interim td=" & CStr(td))
        ' Steps back one coarse increment, so the 0.001 search below restarts just short of the
        ' coarse hit and returns the first value on that finer grid that meets the required width.
        td = td - delrd
        Trace.WriteLine("interim start for td=" & CStr(td))
        delrd = 0.001
        While f And (td >= cd.WingWd)
            td = td + delrd
            Trace.WriteLine("Trial Distance=" & CStr(td))
            tAngle = Atan2((JDim - td), ApronDim)
            Trace.WriteLine("TrialAngle = " & CStr(tAngle * 180 / Math.PI))
            tWingWd = td * Cos(tAngle)
            Trace.WriteLine("Trial square wing width=" & CStr(tWingWd))
            Trace.WriteLine("wing  width required=" & CStr(cd.WingWd))
            If tWingWd >= cd.WingWd Then Exit While
        End While
        Trace.WriteLine("final td=" & CStr(td))


        Return td
    End Function

    Private Sub GetPrecastCutoffWallVolumes()

    End Sub
End Module
