Public Class AcadExportTests
    ''' <summary>
    ''' The Tools > AutoCAD dialog exports three culverts into the AutoCAD stand-in, which picks
    ''' (100, 200) for the sections and (0, -50) for the schedule and writes its drawing to a file.
    ''' At scale 1 with MaxColumnHt 20 the second section stands over the first and the third starts a column.
    ''' </summary>
    <Fact>
    Public Sub ExportDrawsEachSectionAndTheSchedule()
        Dim drawing As String = Path.Combine(Path.GetTempPath(), "culvert-acad-" & Guid.NewGuid().ToString("N") & ".txt")
        Environment.SetEnvironmentVariable("CULVERT_ACAD_DRAWING", drawing)
        Environment.SetEnvironmentVariable("CULVERT_ACAD_POINTS", "100,200;0,-50")
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("culverts3.cpj"))
            form.ProcessAllCulverts()
            Using dlg As New ACADInterfaceDlg
                dlg.CulvertProject = form.CulvertProject
                dlg.StdSpecData = form.StdSpecData
                dlg.AcadOptions = New AcadOptions With {.MaxColumnHt = 20, .ScaleFactor = 1, .TextHeight = 0.25}
                dlg.Show()
                dlg.btnOk.PerformClick()
            End Using
        End Using
        ' Kind, layer, points, text.
        Dim entities As List(Of String()) = File.ReadAllLines(drawing).Select(Function(l) l.Split(ControlChars.Tab)).ToList()
        Dim count = Function(kind As String, layer As String, text As String) entities.Where(Function(e) e(0) = kind AndAlso e(1) = layer AndAlso (text Is Nothing OrElse e(3) = text)).Count()
        For Each c As String In {"1", "2", "3"}
            Assert.Equal(1, count("TEXT", "CULVERT", "C" & c))
            Assert.Equal(1, count("TEXT", "REPORT", "C" & c))
            Assert.Equal(1, count("TEXT", "REPORT", c & "00.000"))
        Next
        Assert.Equal(4, count("LWPOLYLINE", "DESIGN", Nothing))
        Assert.Equal(3, count("LWPOLYLINE", "EXISTING", Nothing))
        ' The first section's subgrade (the second design polyline) and its existing ground
        ' 99.9, 99.5, 99.3 keep the input's order: each level step as the input has it.
        Dim levels = Function(kind As String, layer As String, n As Integer) entities.Where(Function(e) e(0) = kind AndAlso e(1) = layer).ElementAt(n)(2).Split(";"c).Select(Function(p) Val(p.Split(","c)(1))).ToArray()
        Dim ground As Double() = levels("LWPOLYLINE", "EXISTING", 0)
        Assert.Equal({-0.4, -0.2}, {Math.Round(ground(1) - ground(0), 3), Math.Round(ground(2) - ground(1), 3)})
        Dim subgrade As Double() = levels("LWPOLYLINE", "DESIGN", 1)
        Assert.Equal(-1.5, subgrade(2) - subgrade(1), 3)
        Assert.Equal(6, count("LINE", "DATUM", Nothing))
        Assert.True(count("LINE", "CULVERT", Nothing) > 3 * 4)
        Assert.Equal(1, count("TEXT", "REPORT", "DRAINAGE SCHEDULE"))
        ' Each section's description: its lower left corner.
        Dim corners As Double()() = entities.Where(Function(e) e(0) = "MTEXT" AndAlso e(1) = "DESCRIPTION").Select(Function(e) e(2).Split(","c).Select(Function(v) Val(v)).ToArray()).ToArray()
        Assert.Equal(200.0, corners(0)(1))
        Assert.True(corners(1)(1) > 200 + 10 And Math.Abs(corners(1)(0) - corners(0)(0)) < 1)
        Assert.True(corners(2)(1) = 200 And corners(2)(0) > corners(1)(0) + 10 + 24)
    End Sub

    <Fact>
    Public Sub CancelPutsBackTheOptions()
        Dim options As New AcadOptions
        Using dlg As New ACADInterfaceDlg
            dlg.AcadOptions = options
            dlg.Show()
            dlg.txtScaleFactor.Text = "500"
            dlg.txtScaleFactor.DataBindings(0).WriteValue()
            Assert.Equal(500.0, options.ScaleFactor)
            ' Under a comma-decimal culture the typed point still marks the decimals.
            InCulture("de-DE", Sub()
                                   dlg.txtOffset.Text = "2.5"
                                   dlg.txtOffset.DataBindings(0).WriteValue()
                               End Sub)
            Assert.Equal(2.5, options.ExtraOffset)
            dlg.btnCancel.PerformClick()
        End Using
        Assert.Equal(1000.0, options.ScaleFactor)
    End Sub
End Class
