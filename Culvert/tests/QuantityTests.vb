Imports Microsoft.Reporting.WinForms

''' <summary>
''' Quantities of each kind of culvert in data/allkinds.cpj (all 10 units of 2.44 m, level
''' ground, skew 90 unless said), and the drainage schedule preview.
''' </summary>
Public Class QuantityTests
    Private Function Processed(ByVal form As CulvertMainForm, ByVal n As Short) As CulvertScheduleClass
        Assert.NotNull(form.ProcessCulvert(n))
        Return form.CulvertProject(n).CulvertSchedule
    End Function

    <Fact>
    Public Sub SmallRcpEndsApronAndExcavationMatchHandFigures()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("allkinds.cpj"))
            Dim s As CulvertScheduleClass = Processed(form, 1)
            ' RCP - 375: ADim 0.7, HeadWd 0.25, IntHt 0.375 + pipe 0.05 + HeadHt 0.3 = 0.725 high.
            ' Headwall per end 2 * 0.7 * 0.25 * 0.725 - pi * 0.2375^2 * 0.25 (pipe hole) = 0.20945;
            ' footing (1.4 + 2 * FootOH 0.1) * FootWd 0.6 * FootDth 0.15 = 0.144; two ends 0.7069.
            Assert.Equal(0.707, s.EndConc_UnReinforced, 3)
            ' Type 1 apron 1.6 wide, ApronLen 1.5 - FootOH 0.1 - cut-off 0.15 = 1.25 long, two ends.
            Assert.Equal(4.0, s.ApronRock, 3)
            ' Cut-off walls 1.6 * 0.15 * 0.45 per end.
            Assert.Equal(0.216, s.CutOffWalls, 3)
            ' End pits (1.6 + 2 * 0.3) * 1.25 = 2.75 m2, as deep as natural depth + apron 0.15.
            Dim culvert As CulvertClass = form.CulvertProject(1)
            Assert.Equal(2.75 * (culvert.LeftNatDth + culvert.RightNatDth + 0.3), s.EndsExcav, 3)
        End Using
    End Sub

    <Fact>
    Public Sub RcbcBaseSlabMatchesHandFigures()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("allkinds.cpj"))
            Dim s As CulvertScheduleClass = Processed(form, 3)
            ' RCBC - 1500x900: slab (1.8 + 2 * BaseOH 0.15) by (24.4 + 2 * 0.15) = 51.87 m2 of
            ' fabric (one layer: 1500 is under the 2400 threshold).
            Assert.Equal(51.87, s.BaseReo, 3)
            ' 51.87 * 0.2 thick less two leg recesses (0.15 + 2 * 0.075) * 24.7 * 0.075 deep.
            Assert.Equal(10.374 - 1.1115, s.BaseConc, 3)
            ' Int((2.1 - 2 * 0.05) / 0.3) + 1 = 7 bars of 24.4 - 2 * 0.05, Int(7 * 24.3 + 1) m.
            Assert.Equal(171, s.BaseSecReoLength)
        End Using
    End Sub

    <Fact>
    Public Sub OtherKindsGiveTheirOwnQuantities()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("allkinds.cpj"))
            For n As Short = 1 To form.CulvertProject.NoOfCulverts
                Assert.NotEqual("", Processed(form, n).Description)
            Next
            ' RCP - 750 with type 4 wings: wing fabric by reo set.
            Dim s As CulvertScheduleClass = form.CulvertProject(2).CulvertSchedule
            Assert.True(s.EndReo(1) > 0)
            ' D1 bars walk the whole 1.909 m wing (head 1.275 down to 0.3) at 0.3 centres: 6 bars.
            Dim values As IEnumerable(Of ModelValueClass) = Enumerable.Range(1, form.CulvertProject(2).NoOfModelValues).Select(Function(i) form.CulvertProject(2).ModelValue(CShort(i)))
            Assert.Equal(6.0, values.Where(Function(v) v.Label Like "Wing1_Left_nD1#").Sum(Function(v) CDbl(v.Value)))
            Assert.Equal("SL72", s.EndFabric(1))
            Assert.Equal("SL82", s.FabricMain)
            ' CSP, trench on rock: bedding (2 * 0.6 + 1.2) wide, 0.3 thick; mattress apron.
            s = form.CulvertProject(4).CulvertSchedule
            Assert.Equal(2.4 * 0.3 * s.ActualLength, s.BSP, 3)
            Assert.True(s.ApronMattArea > 0)
            ' Precast ends: headwall extension concrete and anchor bars, 22 per cell.
            s = form.CulvertProject(5).CulvertSchedule
            Assert.True(s.PrecastEndsHWextVol > 0)
            Assert.Equal(44S, s.PrecastEndsAnchorBarsNo)
            s = form.CulvertProject(6).CulvertSchedule
            Assert.True(s.BaseConc > 0 And s.PrecastEndsHWextVol > 0)
            ' An RCP with a headwall without nibs becomes the precast RCP.
            Assert.Contains("RCP_PRECAST", form.CulvertProject(7).CulvertSchedule.Description)
            ' Small RCBC with a reinforced apron.
            Assert.True(form.CulvertProject(8).CulvertSchedule.ApronConc > 0)
        End Using
    End Sub

    <Fact>
    Public Sub BevelledCspEndsGetTheirHeadwallAndApron()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("allkinds.cpj"))
            Dim d As CulvertDataClass = form.CulvertProject(4).CulvertData
            ' CSPl.P - 1200, one cell, skew 90, batter 0.5: cell width 1.2 + 0 + 1 = 2.2;
            ' R = Sqrt(1.2^2 + (1.2 / 0.5)^2); end reo 2.2 * (HeadDist 0.3 + R) - pi * R/2 * 0.6.
            Dim endReo As Double = 2.2 * (0.3 + Math.Sqrt(7.2)) - Math.PI * Math.Sqrt(7.2) / 2 * 0.6
            Dim bothPits As Double = Processed(form, 4).EndsExcav
            d.CSPIPRightEnd = True
            Assert.Equal(endReo, Processed(form, 4).CSPIPEndReo, 3)
            Dim leftPit As Double = form.CulvertProject(4).CulvertSchedule.EndsExcav
            d.CSPIPLeftEnd = True
            Dim s As CulvertScheduleClass = Processed(form, 4)
            ' Each end: mattress apron 2.2 * ApronLen 1.5; headwall end reo * 0.15 (no apron depth).
            Assert.Equal(2 * 3.3, s.ApronMattArea, 3)
            Assert.Equal(2 * endReo * 0.15, s.EndConc_Reinforced, 3)
            ' A bevelled end has no end pit, and the other end's pit counts once.
            d.CSPIPRightEnd = False
            Assert.Equal(bothPits - leftPit, Processed(form, 4).EndsExcav, 3)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewListsEachCulvertAndTheFabricTotal()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("allkinds.cpj"))
            form.ProcessAllCulverts()
            Using dlg As New DrainageSchedulePreviewDlg
                dlg.CulvertProject = form.CulvertProject
                dlg.Show()
                Dim report As LocalReport = dlg.rpDrainageSchedule.LocalReport
                Dim rows As Data.DataTable = CType(CType(report.DataSources("DsDrainageSchedule_DrainageSchedule").Value, BindingSource).List, Data.DataView).Table
                Assert.Equal(form.CulvertProject.NoOfCulverts, rows.Rows.Count)
                Assert.Equal("BOX1", CStr(rows.Rows(2)("CulvertNo")))
                Assert.Equal(form.CulvertProject(3).CulvertSchedule.BaseConc, CDbl(rows.Rows(2)("BaseConc")))
                Assert.Equal(form.CulvertProject.GetTotalFabricData(), report.Parameters(0).Values(0))
                Assert.Contains("/ SL82", report.Parameters(0).Values(0))
                ' The shipped report declares the data set's fields and the parameter.
                Dim rdlc As New Xml.XmlDocument
                rdlc.Load(GetType(CulvertMainForm).Assembly.GetManifestResourceStream(report.ReportEmbeddedResource))
                For Each column As Data.DataColumn In rows.Columns
                    Assert.Contains("<Field Name=""" & column.ColumnName & """>", rdlc.OuterXml)
                Next
                Assert.Contains("Parameters!TotalFabrics.Value", rdlc.OuterXml)
            End Using
        End Using
    End Sub
End Class
