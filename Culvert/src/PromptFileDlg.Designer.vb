<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PromptFileDlg
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me._fraData_9 = New System.Windows.Forms.GroupBox
        Me.optGENIO = New System.Windows.Forms.RadioButton
        Me.optCPJ = New System.Windows.Forms.RadioButton
        Me._labdata_0 = New System.Windows.Forms.Label
        Me._fraData_9.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(92, 138)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(174, 138)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        '_fraData_9
        '
        Me._fraData_9.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_9.Controls.Add(Me.optGENIO)
        Me._fraData_9.Controls.Add(Me.optCPJ)
        Me._fraData_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_9.Location = New System.Drawing.Point(10, 46)
        Me._fraData_9.Name = "_fraData_9"
        Me._fraData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_9.Size = New System.Drawing.Size(239, 80)
        Me._fraData_9.TabIndex = 2
        Me._fraData_9.TabStop = False
        Me._fraData_9.Text = " Cross Section File choices "
        '
        'optGENIO
        '
        Me.optGENIO.BackColor = System.Drawing.SystemColors.Control
        Me.optGENIO.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGENIO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGENIO.Location = New System.Drawing.Point(13, 43)
        Me.optGENIO.Name = "optGENIO"
        Me.optGENIO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGENIO.Size = New System.Drawing.Size(129, 17)
        Me.optGENIO.TabIndex = 3
        Me.optGENIO.TabStop = True
        Me.optGENIO.Text = "Imported GENIO"
        Me.optGENIO.UseVisualStyleBackColor = False
        '
        'optCPJ
        '
        Me.optCPJ.BackColor = System.Drawing.SystemColors.Control
        Me.optCPJ.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCPJ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCPJ.Location = New System.Drawing.Point(13, 20)
        Me.optCPJ.Name = "optCPJ"
        Me.optCPJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCPJ.Size = New System.Drawing.Size(105, 17)
        Me.optCPJ.TabIndex = 2
        Me.optCPJ.TabStop = True
        Me.optCPJ.Text = "CPJ File"
        Me.optCPJ.UseVisualStyleBackColor = False
        '
        '_labdata_0
        '
        Me._labdata_0.BackColor = System.Drawing.Color.Transparent
        Me._labdata_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._labdata_0.ForeColor = System.Drawing.Color.Firebrick
        Me._labdata_0.Location = New System.Drawing.Point(12, 9)
        Me._labdata_0.Name = "_labdata_0"
        Me._labdata_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labdata_0.Size = New System.Drawing.Size(243, 35)
        Me._labdata_0.TabIndex = 9
        Me._labdata_0.Text = "It is advisable to have a file containing cross sections to facilitate ease of pr" & _
            "ocessing"
        Me._labdata_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PromptFileDlg
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(259, 168)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me._labdata_0)
        Me.Controls.Add(Me._fraData_9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PromptFileDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cross Section File Prompt"
        Me._fraData_9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Public WithEvents _fraData_9 As System.Windows.Forms.GroupBox
    Public WithEvents optGENIO As System.Windows.Forms.RadioButton
    Public WithEvents optCPJ As System.Windows.Forms.RadioButton
    Public WithEvents _labdata_0 As System.Windows.Forms.Label
#End Region
End Class
