Public Class MainWindowTests
    <Fact>
    Public Sub StartLoadsTheStandardSpecification()
        Using form As CulvertMainForm = StartMainForm()
            Assert.True(form.StdSpecData.NoOfCulverts > 0)
            Assert.Equal("RCP - 375", form.StdSpecData(1).CulvertName)
        End Using
    End Sub
End Class
