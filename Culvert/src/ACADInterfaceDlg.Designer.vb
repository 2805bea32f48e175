<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACADInterfaceDlg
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
        Me.txtScaleFactor = New CulvertLibrary.NumericTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtHorzGap = New CulvertLibrary.NumericTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtVertGap = New CulvertLibrary.NumericTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMaxHeight = New CulvertLibrary.NumericTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtOffset = New CulvertLibrary.NumericTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Scale factor:"
        '
        'txtScaleFactor
        '
        Me.txtScaleFactor.Location = New System.Drawing.Point(170, 15)
        Me.txtScaleFactor.Name = "txtScaleFactor"
        Me.txtScaleFactor.Size = New System.Drawing.Size(100, 20)
        Me.txtScaleFactor.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Horizontal gap:"
        '
        'txtHorzGap
        '
        Me.txtHorzGap.Location = New System.Drawing.Point(170, 45)
        Me.txtHorzGap.Name = "txtHorzGap"
        Me.txtHorzGap.Size = New System.Drawing.Size(100, 20)
        Me.txtHorzGap.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Vertical gap:"
        '
        'txtVertGap
        '
        Me.txtVertGap.Location = New System.Drawing.Point(170, 75)
        Me.txtVertGap.Name = "txtVertGap"
        Me.txtVertGap.Size = New System.Drawing.Size(100, 20)
        Me.txtVertGap.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Maximum column height:"
        '
        'txtMaxHeight
        '
        Me.txtMaxHeight.Location = New System.Drawing.Point(170, 105)
        Me.txtMaxHeight.Name = "txtMaxHeight"
        Me.txtMaxHeight.Size = New System.Drawing.Size(100, 20)
        Me.txtMaxHeight.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Extra offset:"
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(170, 135)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(100, 20)
        Me.txtOffset.TabIndex = 4
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(114, 170)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "Export"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(195, 170)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'ACADInterfaceDlg
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 205)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtScaleFactor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtHorzGap)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtVertGap)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMaxHeight)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtOffset)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ACADInterfaceDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Cross-Sections and Schedule to AutoCAD"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
