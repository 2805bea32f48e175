''' <summary>
''' Drives the hydraulics panel: the menu item places a UCtrlHydraulics in the split container's
''' second panel, each Add starts a trial whose discharge the text box then sets, and Calculate
''' returns a table of formatted results, one row per trial, while storing the values on the
''' culvert's CulvertHydraulics entries. The same table feeds the print preview dialog. Saving and
''' reopening must restore the trials, the current trial and an outlet headwater that formats the
''' same as in the table.
''' </summary>
Public Class HydraulicsTests
    ''' <summary>
    ''' Ctrl+H on the sample's culvert: three trials, the last with no discharge, worked out,
    ''' previewed, saved and opened again.
    ''' </summary>
    <Fact>
    Public Sub TrialsGiveTheirOwnResultsAndComeBackAfterSave()
        Dim file As String = CopyOfDataFile("sample.cpj")
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(file)
            form.mnuHydraDesign.PerformClick()
            Dim ctl As UCtrlHydraulics = form.SplitContainer1.Panel2.Controls.OfType(Of UCtrlHydraulics)().Single()
            ' The third trial's zero discharge makes every checked column read "0.00".
            For Each q As String In {"0.1", "0.3", "0"}
                ctl.btnAdd.PerformClick()
                ctl.txtDischarge.Text = q
            Next
            Dim table As DataTable = ctl.Calculate()
            For Each column As String In {"HWi", "HWo", "Outlet"}
                Assert.NotEqual(table.Rows(0)(column), table.Rows(1)(column))
                Assert.Equal("0.00", table.Rows(2)(column))
            Next
            ' The inlet headwater is the same whichever way the culvert falls.
            Dim data As CulvertDataClass = form.CulvertProject(1).CulvertData
            ' swapEnds swaps the end levels and recalculates. Calling it twice restores the
            ' original fall before the save.
            Dim swapEnds As Action = Sub()
                                         Dim z As Double = data.LeftEndPoint.Z
                                         data.LeftEndPoint.Z = data.RightEndPoint.Z
                                         data.RightEndPoint.Z = z
                                         ctl.Calculate()
                                     End Sub
            ' Entries are 1-based, so entry 2 is the 0.3 trial.
            Dim inlet As Double = form.CulvertProject(1).CulvertHydraulics(2).InletHeadwater
            swapEnds()
            Assert.Equal(inlet, form.CulvertProject(1).CulvertHydraulics(2).InletHeadwater, 6)
            swapEnds()
            Using dlg As New HydraulicsPreviewDlg With {.m_CulvertPrj = form.CulvertProject, .m_IdxSelCulvert = 1, .m_tblHydraulics = table}
                dlg.Show()
                dlg.pdHydraulics.PrintController = New Printing.PreviewPrintController
                dlg.pdHydraulics.Print()
            End Using
            Assert.True(form.SaveProject(False))
            form.OpenProject(file)
            Dim culvert As CulvertClass = form.CulvertProject(1)
            Assert.Equal(3, culvert.NoOfCulvertHydraulics)
            ' The current trial is the last one added.
            Assert.Equal(3, culvert.Trial_Current)
            Assert.Equal(0.3, culvert.CulvertHydraulics(2).Discharge)
            Assert.Equal(table.Rows(1)("HWo"), Format(culvert.CulvertHydraulics(2).OutletHeadwater, "0.00"))
        End Using
    End Sub
End Class
