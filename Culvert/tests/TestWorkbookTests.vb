Imports ClosedXML.Excel

''' <summary>
''' SheetValues reads a sheet as columns 1 to half of row 1's used-cell count: 8 used cells give
''' columns 1 to 4. It flattens each used row's formatted strings in those columns into one list,
''' row after row, so two sheets can be compared position by position.
''' </summary>
Public Class TestWorkbookTests
    Private Shared Function SheetValues(ByVal book As XLWorkbook, ByVal name As String) As List(Of String)
        Dim sheet As IXLWorksheet = book.Worksheet(name)
        Dim columns As Integer = sheet.Row(1).CellsUsed().Count() \ 2
        Return sheet.RowsUsed().SelectMany(Function(r) Enumerable.Range(1, columns).Select(Function(c) r.Cell(c).GetFormattedString())).ToList()
    End Function

    <Fact>
    Public Sub MakeWritesBothSheetsAndTestShowsTheChangedValues()
        ' The project is copied to its own temporary folder because making the workbook writes a
        ' file beside the project.
        Dim file As String = CopyOfDataFile("two.cpj")
        ' The workbook is expected beside the project, named after it with "_Test.xls" in place of
        ' ".cpj".
        Dim workbook As String = file.Replace(".cpj", "_Test.xls")
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(file)
            form.mnuMakeTestWorkbook.PerformClick()
            ' The file is read whole into memory, so the open workbook holds no handle on a file
            ' the form writes again later.
            Using book As New XLWorkbook(New MemoryStream(IO.File.ReadAllBytes(workbook)))
                ' Straight after making the workbook, both sheets hold the same values.
                Assert.Equal(SheetValues(book, "Control"), SheetValues(book, "Test"))
                Assert.Contains("C2", SheetValues(book, "Control"))
            End Using

            form.CulvertProject(2).CulvertData.CulvertTag = "C2 changed"
            form.mnuCompareValues.PerformClick()
            Using book As New XLWorkbook(New MemoryStream(IO.File.ReadAllBytes(workbook)))
                Dim control As List(Of String) = SheetValues(book, "Control")
                Dim test As List(Of String) = SheetValues(book, "Test")
                ' After the tag is changed and the values are compared again, only the positions
                ' where the Test sheet differs from the Control sheet are kept.
                Dim differing As IEnumerable(Of Integer) = Enumerable.Range(0, control.Count).Where(Function(i) control(i) <> test(i))
                ' Exactly one position may differ, and it must hold the new tag.
                Assert.Equal({"C2 changed"}, differing.Select(Function(i) test(i)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MakeBesideAnUpperCaseProjectNameLeavesTheProjectAlone()
        ' The copy's folder is reused, but the project there has an upper-case name and extension.
        Dim project As String = Path.Combine(Path.GetDirectoryName(CopyOfDataFile("two.cpj")), "ROAD.CPJ")
        IO.File.Copy(DataFile("two.cpj"), project)
        ' Any message box that offers No is answered No, and disposing the timer at the end of the
        ' Using stops the waiting.
        Using form As CulvertMainForm = StartMainForm(), replaceAsked As Timer = AnswerNextMessageBox(DialogResult.No)
            form.OpenProject(project)
            form.mnuMakeTestWorkbook.PerformClick()
        End Using
        Assert.True(IO.File.Exists(Path.Combine(Path.GetDirectoryName(project), "ROAD_Test.xls")))
        ' The project text still starts with its "[General]" section, so making the workbook did
        ' not write over it.
        Assert.StartsWith("[General]", IO.File.ReadAllText(project))
    End Sub
End Class
