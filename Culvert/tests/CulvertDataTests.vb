''' <summary>
''' Culvert data: a new project, Edit Culvert Details (with Copy), Insert Cross-Section Template
''' and Sort Culverts. Dialogs are shown modeless and driven through their controls.
''' </summary>
Public Class CulvertDataTests
    ''' <summary>
    ''' The sample project with its culvert copied twice more, tagged C1, C2, C3.
    ''' </summary>
    Private Function ThreeCulverts(ByVal form As CulvertMainForm) As CulvertProjectClass
        ' The loop assumes the sample holds a single culvert, so each AddCulvert creates the
        ' culvert at index i, first 2 and then 3, in the project's 1-based numbering.
        form.OpenProject(CopyOfDataFile("sample.cpj"))
        Dim prj As CulvertProjectClass = form.CulvertProject
        For i As Short = 2 To 3
            prj.AddCulvert()
            ' Culvert 1's data is copied into the new culvert and only the tag is then changed, so
            ' the three culverts differ in nothing but their tags.
            prj(1).CopyDataTo(prj(i))
            prj(i).CulvertData.CulvertTag = "C" & i
        Next
        Return prj
    End Function

    <Fact>
    Public Sub NewProjectOffersEditingOrCrossSections()
        Using dlg As New EntryTypeDlg
            dlg.Show()
            ' The cross-sections option starts selected (1). Choosing the edit option and pressing
            ' OK turns the value to 0.
            Assert.Equal(1S, dlg.Want_Cross_Sections)
            dlg.optEditData.Checked = True
            dlg.OK_Button.PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            Assert.Equal(0S, dlg.Want_Cross_Sections)
        End Using
    End Sub

    <Fact>
    Public Sub InsertCrossSectionsReadsGenioFile()
        Using dlg As New PromptFileDlg
            dlg.Show()
            dlg.optGENIO.Checked = True
            dlg.OK_Button.PerformClick()
            ' Want_Cross_Sections is a Short, so the enum value is converted with CShort. Without
            ' it, Assert.Equal would compare an enum against a Short and fail.
            Assert.Equal(CShort(PromptFileDlg.XSectionFileType.GENIO), dlg.Want_Cross_Sections)
        End Using
        Using form As CulvertMainForm = StartMainForm()
            ' The loader is called on the project directly, not through the dialog above. The
            ' bearing 1.5708 matches π/2 (1.570796…) at the four decimals AssertSampleSection
            ' checks.
            form.CulvertProject.LoadXSectionFile_GENIO(DataFile("xs_genio.txt"))
            Dim xs As XSectionClass = AssertSampleSection(form.CulvertProject, 1.5708)
            ' This file gives no subgrade points, while the 12d file gives two.
            Assert.Equal(0, xs.NoOfSubgradePoints)
            ' The master record's code may also follow its comma directly.
            Dim file As String = CopyOfDataFile("xs_genio.txt")
            ' The replace only drops the space between the comma and the code; nothing else in the
            ' file changes.
            IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace(", 7706", ",7706"))
            ' AssertSampleSection expects exactly one section, so the sections are reset before
            ' the same data is loaded a second time.
            form.CulvertProject.InitializeXSections()
            ' The load raises a message box. The timer answers it with OK so the call doesn't
            ' block, and the section must still come out as in the first load.
            Using refused As Timer = AnswerNextMessageBox(DialogResult.OK)
                form.CulvertProject.LoadXSectionFile_GENIO(file)
            End Using
            AssertSampleSection(form.CulvertProject, 1.5708)
        End Using
    End Sub

    <Fact>
    Public Sub InsertCrossSectionsReads12dFile()
        Using form As CulvertMainForm = StartMainForm()
            ' The GENIO loader is also given the 12d file and must produce the same section,
            ' checked against Math.PI / 2.
            form.CulvertProject.LoadXSectionFile_GENIO(DataFile("xs_12d.txt"))
            Dim xs As XSectionClass = AssertSampleSection(form.CulvertProject, Math.PI / 2)
            Assert.Equal(2, xs.NoOfSubgradePoints)
            Assert.Equal(0.2, xs.LeftBatterSlope, 6)
        End Using
    End Sub

    ''' <summary>
    ''' Both sample files hold one section on MC00 at chainage 100 with its master point at level
    ''' 101.5, five design points from -10 to 10 and two existing points at -12, 12.
    ''' </summary>
    Private Function AssertSampleSection(ByVal prj As CulvertProjectClass, ByVal bearing As Double) As XSectionClass
        Assert.Equal(1S, prj.NoOfXSections)
        Dim xs As XSectionClass = prj.XSection(1)
        Assert.Equal("MC00", xs.MasterAlignment)
        Assert.Equal("100.000", xs.Chainage)
        ' Bearings are compared to four decimals, which is what lets the GENIO call pass 1.5708.
        Assert.Equal(bearing, xs.Bearing, 4)
        Assert.Equal(101.5, xs.MasterPoint.Z)
        Assert.Equal(5, xs.NoOfDesignPoints)
        ' Point 1 is the left end (-10, level 100). Point 3 is the centre (0), whose level equals
        ' the master point's 101.5.
        Assert.Equal({-10.0, 100.0}, {xs.DesignPoint(1).X, xs.DesignPoint(1).Z})
        Assert.Equal({0.0, 101.5}, {xs.DesignPoint(3).X, xs.DesignPoint(3).Z})
        Assert.Equal(2, xs.NoOfExistPoints)
        Assert.Equal({12.0, 99.5}, {xs.ExistPoint(2).X, xs.ExistPoint(2).Z})
        Return xs
    End Function

    <Fact>
    Public Sub EditCulvertDetailsKeepsTheEditsOnOk()
        Using form As CulvertMainForm = StartMainForm()
            Dim project As String = CopyOfDataFile("sample.cpj")
            form.OpenProject(project)
            ' A specification that offers a single mattress thickness.
            Dim specFile As String = Path.Combine(Path.GetDirectoryName(project), "StdSpec.txt")
            ' After the replace, 300 is the only mattress thickness the specification offers the
            ' dialog.
            File.WriteAllText(specFile, File.ReadAllText(Path.Combine(TestDir, "StdSpec.txt")).Replace("APRONMATTTHICK = 230 300 500", "APRONMATTTHICK = 300"))
            Dim spec As New StdSpecDataClass
            spec.LoadFromFile(specFile, False)
            Dim dlg As New CulvertDataForm
            dlg.CulvertProject = form.CulvertProject
            dlg.StdSpecData = spec
            dlg.NonStdSpecData = form.NonStdSpecData
            dlg.NonStdSpecFileName = ""
            dlg.CulvertNo = 1
            dlg.Show()
            ' The assertion on CulvertTag after OK ties this box to the tag.
            dlg._txtData_17.Text = "X9"
            dlg.cboCulvertName.SelectedItem = "RCP - 750"
            dlg.cboUnitLengths.SelectedIndex = 0
            ' The dimensions show the specification's gap while the gap box holds no number.
            Dim gap As String = dlg._txtData_21.Text
            Dim gapShown As String = ""
            dlg._txtData_21.Text = ""
            ' The callback reads the shown gap and closes the dimensions dialog, which lets
            ' PerformClick return. Disposing the timer at the end of Using stops it answering
            ' later dialogs.
            Using t As Timer = WhenDialogShows(Sub(d)
                                                    gapShown = CType(d, StdSpecDimDlg)._txtData_7.Text
                                                    d.Close()
                                                End Sub)
                dlg.btnDimensions.PerformClick()
            End Using
            Assert.Equal("0.375", gapShown)
            dlg._txtData_21.Text = gap
            ' Fixing the right end turns the slope's sign, and fixing the left end instead turns it back.
            dlg._txtData_37.Text = "2"
            dlg.chkRightEndPointFixed.Checked = True
            Assert.Equal("-2", dlg._txtData_37.Text)
            dlg.chkLeftEndPointFixed.Checked = True
            Assert.Equal("2", dlg._txtData_37.Text)
            ' OK writes the edits into culvert 1 of the form's project, which is why the checks
            ' below read form.CulvertProject(1).
            dlg.btnOk.PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            With form.CulvertProject(1).CulvertData
                Assert.Equal("X9", .CulvertTag)
                Assert.Equal("RCP - 750", .CulvertName)
                ' The dimensions follow the chosen type, not the type the culvert had before.
                Assert.Equal(0.9, .ExtWd, 6)
            End With
            ' The list entry is rebuilt from the culvert number and its new tag, giving "1: X9…".
            form.UpdateCulvertList(dlg.CulvertNo)
            Assert.StartsWith("1: X9", form.cbxCulverts.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EditCulvertDetailsCopiesAChosenCulvert()
        Using form As CulvertMainForm = StartMainForm()
            Dim prj As CulvertProjectClass = ThreeCulverts(form)
            ' Only culvert 3 gets chainage 200.000, so finding it on culvert 1 shows the copy came
            ' from culvert 3.
            prj(3).CulvertData.Chainage = "200.000"
            Using dlg As New CulvertCopyDlg
                dlg.CulvertProject = prj
                dlg.CulvertNo = 1
                dlg.Show()
                ' The list leaves out culvert 1, so its second item is culvert 3.
                dlg.cboCulverts.SelectedIndex = 1
                dlg.OK_Button.PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
            End Using
            ' The copy overwrites culvert 1's tag and chainage and adds no culvert, so the count
            ' stays 3.
            Assert.Equal("C3", prj(1).CulvertData.CulvertTag)
            Assert.Equal("200.000", prj(1).CulvertData.Chainage)
            Assert.Equal(3S, prj.NoOfCulverts)
        End Using
    End Sub

    <Fact>
    Public Sub SortCulvertsMovesTheCulvertAndTheList()
        Using form As CulvertMainForm = StartMainForm()
            Dim prj As CulvertProjectClass = ThreeCulverts(form)
            Using dlg As New CulvertSortDlg
                dlg.CulvertProject = prj
                ' Starting at culvert 3, one Up moves it to position 2, and the dialog's CulvertNo
                ' follows it to 2.
                dlg.CulvertNo = 3
                dlg.Show()
                dlg.btnUp.PerformClick()
                dlg.btnOk.PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
                Assert.Equal(2S, dlg.CulvertNo)
                ' Passing the new number makes the form select culvert 2, which the index and the
                ' combo text then show.
                form.UpdateCulvertList(dlg.CulvertNo)
            End Using
            Assert.Equal({"C1", "C3", "C2"}, {prj(1).CulvertData.CulvertTag, prj(2).CulvertData.CulvertTag, prj(3).CulvertData.CulvertTag})
            Assert.Equal(2, form.CurrentCulvertIndex)
            Assert.StartsWith("2: C3", form.cbxCulverts.Text)
        End Using
    End Sub
End Class
