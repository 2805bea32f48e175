<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EntryTypeDlg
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me._labdata_0 = New System.Windows.Forms.Label()
        Me._fraData_9 = New System.Windows.Forms.GroupBox()
        Me.optEditData = New System.Windows.Forms.RadioButton()
        Me.optInsertX = New System.Windows.Forms.RadioButton()
        Me._fraData_9.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(63, 132)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(144, 132)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        '_labdata_0
        '
        Me._labdata_0.BackColor = System.Drawing.Color.Transparent
        Me._labdata_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._labdata_0.ForeColor = System.Drawing.Color.Firebrick
        Me._labdata_0.Location = New System.Drawing.Point(11, 8)
        Me._labdata_0.Name = "_labdata_0"
        Me._labdata_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labdata_0.Size = New System.Drawing.Size(217, 30)
        Me._labdata_0.TabIndex = 8
        Me._labdata_0.Text = "It is advisable to have a file containing cross sections to facilitate ease of pr" & _
    "ocessing"
        Me._labdata_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_fraData_9
        '
        Me._fraData_9.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_9.Controls.Add(Me.optEditData)
        Me._fraData_9.Controls.Add(Me.optInsertX)
        Me._fraData_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_9.Location = New System.Drawing.Point(12, 48)
        Me._fraData_9.Name = "_fraData_9"
        Me._fraData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_9.Size = New System.Drawing.Size(207, 75)
        Me._fraData_9.TabIndex = 9
        Me._fraData_9.TabStop = False
        Me._fraData_9.Text = " Start building culvert design by "
        '
        'optEditData
        '
        Me.optEditData.BackColor = System.Drawing.SystemColors.Control
        Me.optEditData.Cursor = System.Windows.Forms.Cursors.Default
        Me.optEditData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEditData.Location = New System.Drawing.Point(12, 21)
        Me.optEditData.Name = "optEditData"
        Me.optEditData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optEditData.Size = New System.Drawing.Size(129, 17)
        Me.optEditData.TabIndex = 0
        Me.optEditData.TabStop = True
        Me.optEditData.Text = "Editing Culvert Data"
        Me.optEditData.UseVisualStyleBackColor = False
        '
        'optInsertX
        '
        Me.optInsertX.BackColor = System.Drawing.SystemColors.Control
        Me.optInsertX.Cursor = System.Windows.Forms.Cursors.Default
        Me.optInsertX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInsertX.Location = New System.Drawing.Point(12, 44)
        Me.optInsertX.Name = "optInsertX"
        Me.optInsertX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optInsertX.Size = New System.Drawing.Size(159, 17)
        Me.optInsertX.TabIndex = 2
        Me.optInsertX.TabStop = True
        Me.optInsertX.Text = "Inserting Cross Sections"
        Me.optInsertX.UseVisualStyleBackColor = False
        '
        'EntryTypeDlg
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(230, 165)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me._fraData_9)
        Me.Controls.Add(Me._labdata_0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EntryTypeDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Entry Details"
        Me._fraData_9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Public WithEvents _labdata_0 As System.Windows.Forms.Label
    Public WithEvents _fraData_9 As System.Windows.Forms.GroupBox
    Public WithEvents optEditData As System.Windows.Forms.RadioButton
    Public WithEvents optInsertX As System.Windows.Forms.RadioButton
End Class
