''' <summary>
''' Tests the dialogs for user-defined culvert specifications: adding a culvert based on a standard
''' one, saving it to a file, and reading it back. NewSpecDlg and NewAddDlg set up the dialogs the
''' way the program does. The add dialog shares the specification objects of the list dialog, so
''' pressing OK there adds to the data that SaveFile writes. Reading back goes either through a
''' fresh StdSpecDataClass or through a new main window that finds the file in the saved settings.
''' The last test copies the user-defined data into an open window and edits culverts through the
''' modal data form, with WhenDialogShows answering it.
''' </summary>
Public Class UserDefinedSpecTests
    ''' <summary>
    ''' NewSpecDlg loads the shipped standard specification and gives the dialog empty user-defined
    ''' data and no file name. It then shows the dialog so that its load code runs before a test
    ''' uses it.
    ''' </summary>
    Private Shared Function NewSpecDlg() As UserDefSpecDlg
        Dim dlg As New UserDefSpecDlg
        dlg.StdSpecData = New StdSpecDataClass
        dlg.StdSpecData.LoadFromFile(Path.Combine(TestDir, "StdSpec.txt"), False)
        dlg.NonStdSpecData = New StdSpecDataClass
        dlg.NonStdSpecFileName = ""
        dlg.Show()
        Return dlg
    End Function

    ''' <summary>
    ''' Add mode of the dimension dialog, as the Add button opens it, based on the standard culvert
    ''' named baseName.
    ''' </summary>
    Private Shared Function NewAddDlg(ByVal dlg As UserDefSpecDlg, ByVal baseName As String) As UserDefSpecDimDlg
        Dim dimDlg As New UserDefSpecDimDlg
        dimDlg.Mode = 1
        dimDlg.StdSpecData = dlg.StdSpecData
        dimDlg.NonStdSpecData = dlg.NonStdSpecData
        dimDlg.Show()
        ' The base culvert is picked only after Show, once the combo box has been filled.
        dimDlg.cmbNewCulvert.SelectedItem = baseName
        Return dimDlg
    End Function

    Private Shared Function Row(ByVal dimDlg As UserDefSpecDimDlg, ByVal label As String) As DataGridViewRow
        ' Row looks up a grid row by its label, written exactly as the grid shows it. First throws
        ' if no row has that label.
        Return dimDlg.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = label)
    End Function

    Private Shared Function TempFile() As String
        ' TempFile gives a new name on each call, so tests never share a file.
        Return Path.Combine(Path.GetTempPath(), "culvert-test-" & Guid.NewGuid().ToString("N") & ".txt")
    End Function

    <Fact>
    Public Sub AddedCulvertIsSavedAndStillThereAfterRestart()
        Dim file As String = TempFile()
        Using dlg As UserDefSpecDlg = NewSpecDlg()
            Using dimDlg As UserDefSpecDimDlg = NewAddDlg(dlg, "RCP_PRECAST - 375")
                dimDlg.TextCulvertName.Text = "Big pipe"
                Row(dimDlg, "Interal diameter").Cells(1).Value = 400
                dimDlg.btnOk.PerformClick()
            End Using
            dlg.SaveFile(file)
        End Using
        ' Starting and closing a window resets the saved settings to the shipped standard
        ' specification. The next line then points the user-defined setting at the saved file, so
        ' the new window loads it when shown.
        StartMainForm().Dispose()
        SaveSetting("Culvert", DEF_General, GENERAL_NonStdSpecFile, file)
        Using form As New CulvertMainForm
            form.Show()
            Assert.Equal(1, form.NonStdSpecData.NoOfCulverts)
            ' The new culvert is listed under the name typed in brackets plus the base size, while
            ' CulvertName keeps the standard culvert it is based on.
            Assert.Equal("[Big pipe] - 375", form.NonStdSpecData(1).LikeCulvertName)
            Assert.Equal("RCP_PRECAST - 375", form.NonStdSpecData(1).CulvertName)
            Assert.Equal(0.4, form.NonStdSpecData(1).IntHt, 6)
            Assert.Equal(0.5, form.NonStdSpecData(1).ExtWd, 6)
        End Using
        ' The setting is cleared so that later windows start without the temporary file.
        SaveSetting("Culvert", DEF_General, GENERAL_NonStdSpecFile, "")
    End Sub

    <Fact>
    Public Sub SavedFileReadsBackEveryField()
        Dim file As String = TempFile()
        Using dlg As UserDefSpecDlg = NewSpecDlg()
            For i As Short = 1 To dlg.StdSpecData.NoOfCulverts
                ' Culverts of type "CSPl.P" are left out of the copy.
                If dlg.StdSpecData(i).CulvertType = "CSPl.P" Then Continue For
                dlg.NonStdSpecData.AddCulvert()
                dlg.StdSpecData(i).CopyDataTo(dlg.NonStdSpecData(dlg.NonStdSpecData.NoOfCulverts))
                ' Each copy gets its own type label, e.g. "[U 3]" for standard culvert 3.
                dlg.NonStdSpecData(dlg.NonStdSpecData.NoOfCulverts).LikeCulvertType = "[U " & i & "]"
            Next
            dlg.SaveFile(file)
            Dim back As New StdSpecDataClass
            back.LoadFromFile(file, False)
            Assert.Equal(dlg.NonStdSpecData.NoOfCulverts, back.NoOfCulverts)
            For i As Short = 1 To back.NoOfCulverts
                For Each p As Reflection.PropertyInfo In GetType(CulvertDimClass).GetProperties()
                    ' Plain properties run once with k = 0 and no arguments. Indexed properties
                    ' are compared at indexes 0, 1 and 2.
                    For k As Short = 0 To CShort(If(p.GetIndexParameters().Length = 0, 0, 2))
                        Dim args As Object() = If(p.GetIndexParameters().Length = 0, Nothing, New Object() {k})
                        Assert.Equal(p.GetValue(dlg.NonStdSpecData(i), args), p.GetValue(back(i), args))
                    Next
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A pipe and a box of user-defined types, added and saved by the dialog and chosen on the
    ''' data form, are processed in the same session with their wings (types 1 and 4); the box's
    ''' edited wingwall width is in the saved file.
    ''' </summary>
    <Fact>
    Public Sub UserDefinedTypesWithWingsAreProcessedInTheSameSession()
        Dim file As String = TempFile()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(CopyOfDataFile("culverts3.cpj"))
            Using dlg As UserDefSpecDlg = NewSpecDlg()
                Using dimDlg As UserDefSpecDimDlg = NewAddDlg(dlg, "RCP - 750")
                    dimDlg.TextCulvertName.Text = "BigPipe"
                    dimDlg.btnOk.PerformClick()
                End Using
                Using dimDlg As UserDefSpecDimDlg = NewAddDlg(dlg, "RCBC - 1500x900")
                    dimDlg.TextCulvertName.Text = "WideBox"
                    Row(dimDlg, "Wingwall width").Cells(1).Value = 350
                    dimDlg.btnOk.PerformClick()
                End Using
                dlg.SaveFile(file)
                ' Copying the dialog's data into the window's own user-defined data makes both
                ' types choosable in the same session.
                dlg.NonStdSpecData.CopyDataTo(form.NonStdSpecData)
            End Using
            Dim back As New StdSpecDataClass
            back.LoadFromFile(file, False)
            ' WideBox is the second culvert added, and the 350 typed in the grid is saved as 0.35.
            Assert.Equal(0.35, back(2).WingWd, 6)
            ' The file carries the wingwall data that culverts with wings need.
            Assert.Equal(2.0, back.WingwallData.WeepCen, 6)
            Assert.Equal(4S, back.WingwallData(4).nReoSets)
            form.CulvertProject(3).CulvertData.WingwallType = 4
            Dim names As String() = {"", "", "[BigPipe] - 750", "[WideBox] - 1500x900"}
            For n As Short = 2 To 3
                Dim name As String = names(n)
                ' Combo index n - 1 selects culvert n, for n = 2 and 3.
                form.cbxCulverts.SelectedIndex = n - 1
                ' The answer is set up before the menu click, because the click does not return
                ' until the modal data form closes.
                WhenDialogShows(Sub(dataDlg)
                                    DirectCast(dataDlg, CulvertDataForm).cboNonStdCulvertName.SelectedItem = name
                                    DirectCast(dataDlg, CulvertDataForm).btnOk.PerformClick()
                                End Sub)
                form.mnuEditCulverts.PerformClick()
                ' Splitting at the first space keeps the bracketed name, e.g. "[WideBox]", which
                ' must appear in the cross-section description.
                Assert.Contains(name.Split(" "c)(0), form.CulvertProject(n).GetXSectionDesc())
                Assert.True(form.CulvertProject(n).CulvertSchedule.EndConc_Reinforced > 0)
            Next
        End Using
    End Sub
End Class
