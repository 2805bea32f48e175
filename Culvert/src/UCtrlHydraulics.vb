''' <summary>
''' Hydraulic design of one processed culvert: its trials, each with its own hydraulic inputs,
''' worked out by Process_Hydraulics and shown in HydraulicsPreviewDlg. The selected trial is the
''' culvert's current one.
''' </summary>
Public Class UCtrlHydraulics
    ''' <summary>
    ''' HydraulicsPreviewDlg draws six trial rows.
    ''' </summary>
    Private Const MaxTrials As Integer = 6
    Private m_Project As CulvertProjectClass
    Private m_Culvert As CulvertClass
    Private m_Index As Integer
    Private m_Loading As Boolean
    Private m_ZoomOption As Double = 0
    Private m_WindowSize As Size

    ''' <summary>
    ''' Shows the trials of culvert n, which must have been processed.
    ''' </summary>
    Public Sub ShowCulvert(ByVal project As CulvertProjectClass, ByVal n As Integer)
        m_Project = project
        m_Index = n
        m_Culvert = project(CShort(n))
        If m_Culvert.Trial_Current < 1 Or m_Culvert.Trial_Current > m_Culvert.NoOfCulvertHydraulics Then m_Culvert.Trial_Current = CShort(Math.Min(1, m_Culvert.NoOfCulvertHydraulics))
        FillList()
    End Sub

    Private Sub FillList()
        m_Loading = True
        lstTrials.Items.Clear()
        For j As Integer = 1 To m_Culvert.NoOfCulvertHydraulics
            lstTrials.Items.Add("Trial " & j)
        Next
        lstTrials.SelectedIndex = m_Culvert.Trial_Current - 1
        m_Loading = False
        ShowInputs()
    End Sub

    Private Sub ShowInputs()
        Dim trial As CulvertDataClass = m_Culvert.CulvertHydraulics(m_Culvert.Trial_Current)
        m_Loading = True
        For Each box As TextBox In {txtDischarge, txtARI, txtKe, txtTailwater, txtAllowableHW, txtComment}
            box.Text = ""
            box.Enabled = trial IsNot Nothing
        Next
        If trial IsNot Nothing Then
            txtDischarge.Text = CStr(trial.Discharge)
            txtARI.Text = CStr(trial.ARI)
            txtKe.Text = CStr(trial.Ke)
            txtTailwater.Text = CStr(trial.Tailwater)
            txtAllowableHW.Text = CStr(trial.AllowableHeadwater)
            txtComment.Text = trial.CommentCost
        End If
        m_Loading = False
        btnDelete.Enabled = trial IsNot Nothing
        btnCalculate.Enabled = trial IsNot Nothing
        btnAdd.Enabled = m_Culvert.NoOfCulvertHydraulics < MaxTrials
    End Sub

    Private Sub lstTrials_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstTrials.SelectedIndexChanged
        If m_Loading Then Exit Sub
        m_Culvert.Trial_Current = CShort(lstTrials.SelectedIndex + 1)
        ShowInputs()
    End Sub

    Private Sub Inputs_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDischarge.TextChanged, txtARI.TextChanged, txtKe.TextChanged, txtTailwater.TextChanged, txtAllowableHW.TextChanged, txtComment.TextChanged
        If m_Loading Then Exit Sub
        With m_Culvert.CulvertHydraulics(m_Culvert.Trial_Current)
            .Discharge = Val(txtDischarge.Text)
            .ARI = CInt(Val(txtARI.Text))
            .Ke = Val(txtKe.Text)
            .Tailwater = Val(txtTailwater.Text)
            .AllowableHeadwater = Val(txtAllowableHW.Text)
            .CommentCost = txtComment.Text
        End With
        m_Project.HydraulicsDataChanged = True
    End Sub

    ''' <summary>
    ''' A new trial starts from the culvert's own data and becomes the current one.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        m_Culvert.AddCulvertHydraulics()
        m_Culvert.Trial_Current = m_Culvert.NoOfCulvertHydraulics
        m_Culvert.CulvertData.CopyDataTo(m_Culvert.CulvertHydraulics(m_Culvert.Trial_Current))
        m_Project.HydraulicsDataChanged = True
        FillList()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        m_Culvert.DeleteCulvertHydraulics(m_Culvert.Trial_Current)
        m_Culvert.Trial_Current = Math.Min(m_Culvert.Trial_Current, m_Culvert.NoOfCulvertHydraulics)
        m_Project.HydraulicsDataChanged = True
        FillList()
    End Sub

    ''' <summary>
    ''' Works out every trial on the culvert as processed, each trial then holding the culvert's
    ''' data with its own inputs and results, and gives the results table, a row per trial. The
    ''' culvert's data is left as its current trial, which the preview's sketch reads.
    ''' </summary>
    Public Function Calculate() As DataTable
        Dim table As DataTable = New DsHydraulics().Tables("Hydraulics")
        For j As Short = 1 To m_Culvert.NoOfCulvertHydraulics
            Dim trial As CulvertDataClass = m_Culvert.CulvertHydraulics(j)
            With m_Culvert.CulvertData
                .Discharge = trial.Discharge
                .ARI = trial.ARI
                .Ke = trial.Ke
                .Tailwater = trial.Tailwater
                .AllowableHeadwater = trial.AllowableHeadwater
                .CommentCost = trial.CommentCost
            End With
            ProcessHydraulics.Process_Hydraulics(m_Culvert)
            m_Culvert.CulvertData.CopyDataTo(trial)
            table.Rows.Add(ResultRow(table, trial))
        Next
        If m_Culvert.Trial_Current > 0 Then m_Culvert.CulvertHydraulics(m_Culvert.Trial_Current).CopyDataTo(m_Culvert.CulvertData)
        m_Project.HydraulicsDataChanged = True
        Return table
    End Function

    ''' <summary>
    ''' Outlet control: ho is the larger of TW and (dc + D)/2, and HWo = H + ho - L x So with the
    ''' slope Process_Hydraulics uses.
    ''' </summary>
    Private Function ResultRow(ByVal table As DataTable, ByVal t As CulvertDataClass) As DataRow
        Dim row As DataRow = table.NewRow()
        Dim d As Double = t.IntHt
        Dim dcD As Double = (t.OutletCriticalDepth + d) / 2
        Dim slope As Double = Math.Max(Math.Abs((t.RightEndPoint.Z - t.LeftEndPoint.Z) / (t.RightEndPoint.X - t.LeftEndPoint.X)), 0.0001)
        row("Desc") = t.CulvertName
        row("FlowQ") = t.Discharge
        row("QPerCell") = Format(t.Discharge / t.nCells, "0.00")
        row("SizeD") = Format(d, "0.000")
        row("HW_D") = Format(t.InletHeadwater / d, "0.00")
        row("HWi") = Format(t.InletHeadwater, "0.00")
        row("Ke") = t.Ke
        row("H") = Format(t.OutletHead, "0.00")
        row("dc") = Format(t.OutletCriticalDepth, "0.00")
        row("dc_D") = Format(dcD, "0.00")
        row("TW") = Format(t.Tailwater, "0.00")
        row("Ho") = Format(Math.Max(t.Tailwater, dcD), "0.00")
        row("LSo") = Format(t.CulvertLength * slope, "0.00")
        row("HWo") = Format(t.OutletHeadwater, "0.00")
        row("ControllingHW") = Format(Math.Max(t.InletHeadwater, t.OutletHeadwater), "0.00")
        row("Outlet") = Format(t.OutletVelocity, "0.00")
        row("Comments") = t.CommentCost
        Return row
    End Function

    Private Sub btnCalculate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalculate.Click
        Dim table As DataTable = Calculate()
        Using dlg As New HydraulicsPreviewDlg
            dlg.m_CulvertPrj = m_Project
            dlg.m_IdxSelCulvert = m_Index
            dlg.m_tblHydraulics = table
            dlg.m_ZoomOption = m_ZoomOption
            dlg.m_WindowSize = m_WindowSize
            dlg.ShowDialog(Me)
            m_ZoomOption = dlg.m_ZoomOption
            m_WindowSize = dlg.Size
        End Using
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Visible = False
    End Sub
End Class
