' Fills a grid with one row per culvert of the project when the dialog loads. On OK it copies the
' grid's row selection into each culvert's ModelSelected flag, then asks for an export folder.
' Grid row i stands for culvert i + 1, so the row order set at load must hold. m_CulvertPrj must
' be set before the form loads, because loading reads it.
Option Strict Off
Option Explicit On


Public Class CulvertModelDlg
    ' 
    ' **** Declare form variables **** 
    ' 
    Public m_CulvertPrj As CulvertProjectClass
    Public m_ExportDirectory As String

    Private Sub CulvertModelDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitCulvertsModelList()

        ConstList.lngHelpTopic = 2080
        Me.Width = 347
    End Sub

    Private Sub btnSelAllParts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelAllParts.Click

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Trace.WriteLine("OK button clicked")
        Dim lngCount As Int16
        Dim ExportDirBrowser As FolderBrowserDialog

        ' Set which culvert to be extruded to a model
        Dim lngRows As Short = dgCulverts.Rows.Count - 1
        ' Row 0 maps to Culvert(1), row 1 to Culvert(2), and so on, matching the order in which
        ' InitCulvertsModelList added them.
        For lngCount = 0 To lngRows
            If (dgCulverts.Rows(lngCount).Selected = True) Then
                m_CulvertPrj.Culvert(lngCount + 1).ModelSelected = True
            Else
                m_CulvertPrj.Culvert(lngCount + 1).ModelSelected = False
            End If
        Next

        ' Show dialog to select folder export the extruded models to
        ExportDirBrowser = New FolderBrowserDialog

        ExportDirBrowser.Description = "Select folder for exported files."
        ExportDirBrowser.RootFolder = Environment.SpecialFolder.Desktop
        ExportDirBrowser.SelectedPath = "C:\"
        ' The selection flags are already written even if the folder dialog is cancelled. In that
        ' case DialogResult is not set to OK and m_ExportDirectory keeps its earlier value.
        If ExportDirBrowser.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            m_ExportDirectory = ExportDirBrowser.SelectedPath
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        ExportDirBrowser.Dispose()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel leaves every ModelSelected flag unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub InitCulvertsModelList()
        Dim intCount As Short
        Dim strTemp(6) As String

        ' Clear out all rows first
        dgCulverts.Rows.Clear()
        ' With no culverts intMax is -1, so the loop is skipped and the grid stays empty.
        Dim intMax As Short = m_CulvertPrj.NoOfCulverts - 1

        ' Add new rows to the grid for each culvert added to the project
        For intCount = 0 To intMax
            Dim CulvertData As CulvertDataClass = m_CulvertPrj.Culvert(intCount + 1).CulvertData
            ' The format pads the value on the left to width 2. For example, tag 7 becomes " 7".
            ' Chainage is padded the same way to width 11.
            strTemp(0) = String.Format("{0,2}", CulvertData.CulvertTag)
            strTemp(1) = CulvertData.CulvertName
            strTemp(2) = String.Format("{0,11}", CulvertData.Chainage)

            dgCulverts.Rows.Add(strTemp)
        Next
    End Sub

    Private Sub InitPartsModelList()

    End Sub

    Private Sub dgCulverts_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgCulverts.SelectionChanged

    End Sub
End Class
