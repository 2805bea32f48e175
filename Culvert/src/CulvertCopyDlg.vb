''' <summary>
''' Copies the data of a chosen culvert of CulvertProject into culvert CulvertNo (1-based), which
''' the caller then reloads. The list leaves out culvert CulvertNo itself.
''' </summary>
Public Class CulvertCopyDlg
    Public CulvertProject As CulvertProjectClass
    Public CulvertNo As Short

    Private Sub CulvertCopyDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Short = 1 To CulvertProject.NoOfCulverts
            If i <> CulvertNo Then
                With CulvertProject(i).CulvertData
                    cboCulverts.Items.Add(String.Format("{0}: {1}  Ch {2}  {3}", i, .CulvertTag, .Chainage, .CulvertName))
                End With
            End If
        Next
        If cboCulverts.Items.Count > 0 Then cboCulverts.SelectedIndex = 0
        labCopy.Text = "Copy into culvert " & CulvertNo & " the data of culvert:"
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If cboCulverts.SelectedIndex < 0 Then Exit Sub
        ' The list skips culvert CulvertNo, so the items from there on stand one number higher.
        Dim source As Short = CShort(cboCulverts.SelectedIndex + 1)
        If source >= CulvertNo Then source = CShort(source + 1)
        CulvertProject(source).CopyDataTo(CulvertProject(CulvertNo))
        CulvertProject.DataChanged = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
