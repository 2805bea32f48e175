''' <summary>
''' Checks the main window as a user meets it: each test starts its own form, opens sample project
''' files and works through menus with PerformClick and through the form's public members. Message
''' boxes and dialogs that would block are answered before the step that raises them. Culvert
''' numbers on the form are 1-based, while the combo box indices are 0-based.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub StartLoadsTheStandardSpecification()
        Using form As CulvertMainForm = StartMainForm()
            Assert.True(form.StdSpecData.NoOfCulverts > 0)
            ' The standard specification is already loaded when the form starts, before any
            ' project is opened.
            Assert.Equal("RCP - 375", form.StdSpecData(1).CulvertName)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAProjectListsItsCulvertsAndShowsTheChosenOne()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("two.cpj"))
            Assert.Equal(2, form.cbxCulverts.Items.Count)
            Assert.Equal(1, form.CurrentCulvertIndex)
            Assert.StartsWith("375 RCP", form.txtInfomation.Text)
            ' Combo index 1 is culvert 2, so CurrentCulvertIndex becomes 2 and the information
            ' text switches to the box culvert.
            form.cbxCulverts.SelectedIndex = 1
            Assert.Equal(2, form.CurrentCulvertIndex)
            Assert.Contains("RCBC", form.txtInfomation.Text)
            Assert.True(form.CulvertProject(2).CulvertXSection.Lines.Count > 0)
        End Using
    End Sub

    <Fact>
    Public Sub ACulvertWithoutASectionShowsEmpty()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("two.cpj"))
            ' Moving the culvert to chainage 200.000 leaves it without a section, so the
            ' information box stays empty.
            form.CulvertProject(2).CulvertData.Chainage = "200.000"
            form.ShowCulvert(2)
            Assert.Equal("", form.txtInfomation.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ZoomChangesTheScale()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("two.cpj"))
            Dim scale As Single = form.dbxMain.Scale
            form.mnuZoomIn.PerformClick()
            Assert.True(form.dbxMain.Scale > scale)
            ' Two zoom-outs after one zoom-in must land below the starting scale.
            form.mnuZoomOut.PerformClick()
            form.mnuZoomOut.PerformClick()
            Assert.True(form.dbxMain.Scale < scale)
        End Using
    End Sub

    <Fact>
    Public Sub SavedProjectOpensAgainWithTheSameCulverts()
        Dim file As String = CopyOfDataFile("two.cpj")
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(file)
            ' DataChanged is forced on so the save has changes to write. A successful
            ' SaveProject(False) returns True and clears the flag.
            form.CulvertProject.DataChanged = True
            Assert.True(form.SaveProject(False))
            Assert.False(form.CulvertProject.DataChanged)
        End Using
        ' A second form reads the saved file from scratch, so the checks show what the file holds.
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(file)
            Assert.Equal(2, form.CulvertProject.NoOfCulverts)
            Assert.Equal("RCBC - 1500x900", form.CulvertProject(2).CulvertData.CulvertName)
            Assert.Equal("C2", form.CulvertProject(2).CulvertData.CulvertTag)
            Assert.Equal(HW_NIBS, form.CulvertProject(2).CulvertData.RightHeadwallType)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningKeepsTheBackfillTypeAndLeavesNoPathToAFileItCannotRead()
        Dim file As String = CopyOfDataFile("two.cpj")
        Dim text As String = IO.File.ReadAllText(file)
        Using form As CulvertMainForm = StartMainForm()
            ' A CSP bed material other than firm or rock leaves the backfill type as read.
            IO.File.WriteAllText(file, text.Replace("Backfill_Type=1", "Backfill_Type=1" & vbLf & "CSPIPBackfill_BEDMAT=0"))
            form.OpenProject(file)
            Assert.Equal(1, form.CulvertProject(1).CulvertData.BackfillType)
            ' A file that fails part way is not kept, so Save can't write the part over it.
            IO.File.WriteAllText(file, text.Replace("TrialCurrent=0" & vbLf & "[XSection_1]", "TrialCurrent=x" & vbLf & "[XSection_1]"))
            ' The failed read raises a message box. OK lets OpenProject return with an empty,
            ' untitled project.
            AnswerNextMessageBox(DialogResult.OK)
            form.OpenProject(file)
            Assert.Equal("Culvert 6 - Untitled", form.Text)
            Assert.Equal(0, form.CulvertProject.NoOfCulverts)
        End Using
    End Sub

    <Fact>
    Public Sub ExitAsksBeforeLosingChanges()
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("two.cpj"))
            form.CulvertProject.DataChanged = True
            ' Cancel on the unsaved-changes question keeps the window open.
            AnswerNextMessageBox(DialogResult.Cancel)
            form.mnuExit.PerformClick()
            Assert.True(form.Visible)
            ' Clearing the flag leaves no changes to ask about when the form is disposed at End
            ' Using.
            form.CulvertProject.DataChanged = False
        End Using
    End Sub

    <Fact>
    Public Sub ExitKeepsTheWindowsPlaceForTheNextStart()
        Using form As CulvertMainForm = StartMainForm()
            form.Bounds = New Rectangle(40, 30, 700, 500)
            ' Exit stores the bounds set above. The next form must come up at exactly those
            ' bounds.
            form.mnuExit.PerformClick()
        End Using
        Using form As New CulvertMainForm
            form.Show()
            Assert.Equal(New Rectangle(40, 30, 700, 500), form.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheLicenceAndContentsWantsTheHelpFile()
        Using form As CulvertMainForm = StartMainForm()
            Dim licence As String = Nothing
            Dim version As String = Nothing
            ' The callback reads the About box's only RichTextBox and its lblVersion label, then
            ' closes the box so PerformClick returns.
            WhenDialogShows(Sub(about)
                                licence = about.Controls.OfType(Of RichTextBox)().Single().Text
                                version = about.Controls.Find("lblVersion", True)(0).Text
                                about.Close()
                            End Sub)
            form.mnuHelpAbout.PerformClick()
            Assert.StartsWith("End-User Licence Agreement", licence)
            Assert.Equal("Version: 1.0.0", version)

            Dim told As Boolean = False
            ' Contents must show a dialog, which is closed at once. The help namespace must still
            ' point to the .chm file beside the executable.
            WhenDialogShows(Sub(box)
                                told = True
                                box.Close()
                            End Sub)
            form.mnuHelpContents.PerformClick()
            Assert.True(told)
            Assert.Equal(Path.Combine(Application.StartupPath, "Culvert V6 Help.chm"), form.HelpProvider1.HelpNamespace)
        End Using
    End Sub
End Class
