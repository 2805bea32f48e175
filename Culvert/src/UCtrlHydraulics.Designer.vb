<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCtrlHydraulics
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lstTrials = New System.Windows.Forms.ListBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblDischarge = New System.Windows.Forms.Label()
        Me.txtDischarge = New System.Windows.Forms.TextBox()
        Me.lblARI = New System.Windows.Forms.Label()
        Me.txtARI = New System.Windows.Forms.TextBox()
        Me.lblKe = New System.Windows.Forms.Label()
        Me.txtKe = New System.Windows.Forms.TextBox()
        Me.lblTailwater = New System.Windows.Forms.Label()
        Me.txtTailwater = New System.Windows.Forms.TextBox()
        Me.lblAllowableHW = New System.Windows.Forms.Label()
        Me.txtAllowableHW = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.btnCalculate = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstTrials
        '
        Me.lstTrials.IntegralHeight = False
        Me.lstTrials.Location = New System.Drawing.Point(3, 3)
        Me.lstTrials.Name = "lstTrials"
        Me.lstTrials.Size = New System.Drawing.Size(120, 108)
        Me.lstTrials.TabIndex = 0
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(3, 117)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(58, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(65, 117)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(58, 23)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lblDischarge
        '
        Me.lblDischarge.Location = New System.Drawing.Point(135, 9)
        Me.lblDischarge.Name = "lblDischarge"
        Me.lblDischarge.Size = New System.Drawing.Size(115, 13)
        Me.lblDischarge.TabIndex = 3
        Me.lblDischarge.Text = "Discharge Q (m³/s)"
        '
        'txtDischarge
        '
        Me.txtDischarge.Location = New System.Drawing.Point(253, 6)
        Me.txtDischarge.Name = "txtDischarge"
        Me.txtDischarge.Size = New System.Drawing.Size(80, 20)
        Me.txtDischarge.TabIndex = 4
        '
        'lblARI
        '
        Me.lblARI.Location = New System.Drawing.Point(135, 36)
        Me.lblARI.Name = "lblARI"
        Me.lblARI.Size = New System.Drawing.Size(115, 13)
        Me.lblARI.TabIndex = 5
        Me.lblARI.Text = "ARI (years)"
        '
        'txtARI
        '
        Me.txtARI.Location = New System.Drawing.Point(253, 33)
        Me.txtARI.Name = "txtARI"
        Me.txtARI.Size = New System.Drawing.Size(80, 20)
        Me.txtARI.TabIndex = 6
        '
        'lblKe
        '
        Me.lblKe.Location = New System.Drawing.Point(135, 63)
        Me.lblKe.Name = "lblKe"
        Me.lblKe.Size = New System.Drawing.Size(115, 13)
        Me.lblKe.TabIndex = 7
        Me.lblKe.Text = "Ke"
        '
        'txtKe
        '
        Me.txtKe.Location = New System.Drawing.Point(253, 60)
        Me.txtKe.Name = "txtKe"
        Me.txtKe.Size = New System.Drawing.Size(80, 20)
        Me.txtKe.TabIndex = 8
        '
        'lblTailwater
        '
        Me.lblTailwater.Location = New System.Drawing.Point(365, 9)
        Me.lblTailwater.Name = "lblTailwater"
        Me.lblTailwater.Size = New System.Drawing.Size(115, 13)
        Me.lblTailwater.TabIndex = 9
        Me.lblTailwater.Text = "Tailwater TW (m)"
        '
        'txtTailwater
        '
        Me.txtTailwater.Location = New System.Drawing.Point(483, 6)
        Me.txtTailwater.Name = "txtTailwater"
        Me.txtTailwater.Size = New System.Drawing.Size(80, 20)
        Me.txtTailwater.TabIndex = 10
        '
        'lblAllowableHW
        '
        Me.lblAllowableHW.Location = New System.Drawing.Point(365, 36)
        Me.lblAllowableHW.Name = "lblAllowableHW"
        Me.lblAllowableHW.Size = New System.Drawing.Size(115, 13)
        Me.lblAllowableHW.TabIndex = 11
        Me.lblAllowableHW.Text = "Allowable HW (m)"
        '
        'txtAllowableHW
        '
        Me.txtAllowableHW.Location = New System.Drawing.Point(483, 33)
        Me.txtAllowableHW.Name = "txtAllowableHW"
        Me.txtAllowableHW.Size = New System.Drawing.Size(80, 20)
        Me.txtAllowableHW.TabIndex = 12
        '
        'lblComment
        '
        Me.lblComment.Location = New System.Drawing.Point(365, 63)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(115, 13)
        Me.lblComment.TabIndex = 13
        Me.lblComment.Text = "Comments"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(483, 60)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(240, 20)
        Me.txtComment.TabIndex = 14
        '
        'btnCalculate
        '
        Me.btnCalculate.Location = New System.Drawing.Point(135, 90)
        Me.btnCalculate.Name = "btnCalculate"
        Me.btnCalculate.Size = New System.Drawing.Size(120, 23)
        Me.btnCalculate.TabIndex = 15
        Me.btnCalculate.Text = "Calculate / Preview"
        Me.btnCalculate.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(261, 90)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'UCtrlHydraulics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstTrials)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.lblDischarge)
        Me.Controls.Add(Me.txtDischarge)
        Me.Controls.Add(Me.lblARI)
        Me.Controls.Add(Me.txtARI)
        Me.Controls.Add(Me.lblKe)
        Me.Controls.Add(Me.txtKe)
        Me.Controls.Add(Me.lblTailwater)
        Me.Controls.Add(Me.txtTailwater)
        Me.Controls.Add(Me.lblAllowableHW)
        Me.Controls.Add(Me.txtAllowableHW)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.btnCalculate)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "UCtrlHydraulics"
        Me.Size = New System.Drawing.Size(792, 145)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstTrials As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lblDischarge As System.Windows.Forms.Label
    Friend WithEvents txtDischarge As System.Windows.Forms.TextBox
    Friend WithEvents lblARI As System.Windows.Forms.Label
    Friend WithEvents txtARI As System.Windows.Forms.TextBox
    Friend WithEvents lblKe As System.Windows.Forms.Label
    Friend WithEvents txtKe As System.Windows.Forms.TextBox
    Friend WithEvents lblTailwater As System.Windows.Forms.Label
    Friend WithEvents txtTailwater As System.Windows.Forms.TextBox
    Friend WithEvents lblAllowableHW As System.Windows.Forms.Label
    Friend WithEvents txtAllowableHW As System.Windows.Forms.TextBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents btnCalculate As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
