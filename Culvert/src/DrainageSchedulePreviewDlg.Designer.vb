<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrainageSchedulePreviewDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rpDrainageSchedule = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.SuspendLayout()
        '
        'rpDrainageSchedule
        '
        Me.rpDrainageSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rpDrainageSchedule.LocalReport.ReportEmbeddedResource = "Culvert.DrainageSchedule.rdlc"
        Me.rpDrainageSchedule.Location = New System.Drawing.Point(0, 0)
        Me.rpDrainageSchedule.Name = "rpDrainageSchedule"
        Me.rpDrainageSchedule.Size = New System.Drawing.Size(677, 431)
        Me.rpDrainageSchedule.TabIndex = 0
        '
        'DrainageSchedulePreviewDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 431)
        Me.Controls.Add(Me.rpDrainageSchedule)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DrainageSchedulePreviewDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Drainage Schedule"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rpDrainageSchedule As Microsoft.Reporting.WinForms.ReportViewer

End Class
