<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CulvertCopyDlg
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
        Me.labCopy = New System.Windows.Forms.Label()
        Me.cboCulverts = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(156, 66)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(237, 66)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        '
        'labCopy
        '
        Me.labCopy.Location = New System.Drawing.Point(12, 9)
        Me.labCopy.Name = "labCopy"
        Me.labCopy.Size = New System.Drawing.Size(300, 18)
        Me.labCopy.TabIndex = 3
        '
        'cboCulverts
        '
        Me.cboCulverts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCulverts.Location = New System.Drawing.Point(12, 32)
        Me.cboCulverts.Name = "cboCulverts"
        Me.cboCulverts.Size = New System.Drawing.Size(300, 21)
        Me.cboCulverts.TabIndex = 0
        '
        'CulvertCopyDlg
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(324, 101)
        Me.Controls.Add(Me.cboCulverts)
        Me.Controls.Add(Me.labCopy)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CulvertCopyDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy Culvert"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents labCopy As System.Windows.Forms.Label
    Friend WithEvents cboCulverts As System.Windows.Forms.ComboBox
End Class
