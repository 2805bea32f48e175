' Shows a drainage schedule as a print-layout report: the assigned project fills a typed dataset
' on load, which is bound to the viewer with a total-fabrics parameter. The dataset is disposed
' when the form closes.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Microsoft.Reporting.WinForms

Public Class DrainageSchedulePreviewDlg

    Private m_dsSchedule As New DsDrainageSchedule

    Private m_CulvertPrj As CulvertProjectClass = Nothing

    Private Sub DrainageSchedulePreviewDlg_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Me.Width = 800
        Me.Height = 200

        ' CulvertProject must be set before the form loads; otherwise m_CulvertPrj is Nothing and
        ' this call throws.
        m_CulvertPrj.PopulateDrainageScheduleTable(m_dsSchedule)

        Dim rparams As New List(Of ReportParameter)

        rparams.Add(New ReportParameter("TotalFabrics", m_CulvertPrj.GetTotalFabricData()))
        ' The source name must match the dataset name the local report definition declares, or the
        ' report finds no rows.
        Me.rpDrainageSchedule.LocalReport.DataSources.Add(New ReportDataSource("DsDrainageSchedule_DrainageSchedule", New BindingSource(m_dsSchedule, "DrainageSchedule")))
        Me.rpDrainageSchedule.SetDisplayMode(DisplayMode.PrintLayout)
        ' Parameters and data source are set before RefreshReport so the first render uses them.
        Me.rpDrainageSchedule.LocalReport.SetParameters(rparams)
        Me.rpDrainageSchedule.RefreshReport()

    End Sub

    Private Sub DrainageSchedulePreviewDlg_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        m_dsSchedule.Dispose()

    End Sub

    Public WriteOnly Property CulvertProject As CulvertProjectClass
        Set(value As CulvertProjectClass)
            m_CulvertPrj = value
        End Set

    End Property

End Class
