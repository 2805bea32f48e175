''' <summary>
''' Lists CulvertProject's culverts, all ticked at first. OK fills PlotCulvertProject with the
''' ticked culverts and the cross-sections of their chainages.
''' </summary>
Public Class PlotSelectDlg
    ''' <summary>
    ''' The caller must set both projects before showing the dialog; OK clears PlotCulvertProject
    ''' with Initialize and refills it, while CulvertProject is only read.
    ''' </summary>
    Public CulvertProject As CulvertProjectClass
    Public PlotCulvertProject As CulvertProjectClass

    Private Sub PlotSelectDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lstCulverts.Items.Clear()
        ' Culverts are numbered from 1, so list item k shows culvert k + 1, and OK relies on that
        ' mapping.
        For i As Short = 1 To CulvertProject.NoOfCulverts
            With CulvertProject(i).CulvertData
                lstCulverts.Items.Add(.CulvertTag & "   " & .CulvertName & "   Ch " & .Chainage, True)
            End With
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        PlotCulvertProject.Initialize()
        ' CheckedIndices are zero-based and in list order, so ticked culverts are appended in
        ' their original order.
        For Each idx As Integer In lstCulverts.CheckedIndices
            PlotCulvertProject.AddCulvert()
            ' AddCulvert appends, so the new empty slot is at index NoOfCulverts.
            CulvertProject(CShort(idx + 1)).CopyDataTo(PlotCulvertProject(PlotCulvertProject.NoOfCulverts))
        Next
        ' The plot matches sections to culverts by equal chainage, so only those are copied.
        For j As Short = 1 To CulvertProject.NoOfXSections
            For i As Short = 1 To PlotCulvertProject.NoOfCulverts
                If PlotCulvertProject(i).CulvertData.Chainage = CulvertProject.XSection(j).Chainage Then
                    PlotCulvertProject.AddXSection()
                    CulvertProject.XSection(j).CopyDataTo(PlotCulvertProject.XSection(PlotCulvertProject.NoOfXSections))
                    ' Stopping at the first match copies each section once, even when several
                    ' ticked culverts share its chainage.
                    Exit For
                End If
            Next
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
