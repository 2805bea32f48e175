''' <summary>
''' Exports culverts 1 and 2 of a two-culvert project into one model file. For each culvert, the
''' file must contain a line with the first point of its first face: X, Y, Z to three decimals, then
''' the face's label, all separated by " , ". Among the line endings must also be an RCP centre
''' label and a wing-type label.
''' </summary>
Public Class ModelExportTests
    <Fact>
    Public Sub ChosenCulvertsAreWrittenIntoOneModelFileWithTheirFaces()
        Dim folder As String = Path.GetDirectoryName(CopyOfDataFile("two.cpj"))
        Dim file As String = Path.Combine(folder, "model.txt")
        Using form As CulvertMainForm = StartMainForm()
            form.OpenProject(DataFile("two.cpj"))
            form.ExportModel(New List(Of Short) From {1, 2}, file)
            Dim lines As String() = IO.File.ReadAllLines(file)
            For Each n As Short In {1, 2}
                Dim face As ModelFaceClass = form.CulvertProject(n)(1)
                Dim point As PointClass = face(1)
                Assert.Contains(String.Format("{0:0.000} , {1:0.000} , {2:0.000} , {3}", point.X, point.Y, point.Z, face.ModelLabel), lines)
            Next
            Assert.Contains(lines, Function(l) l.EndsWith("LeftRCP_Centre_1"))
            Assert.Contains(lines, Function(l) l.EndsWith("Wing1_Left_WingType"))
        End Using
    End Sub
End Class
