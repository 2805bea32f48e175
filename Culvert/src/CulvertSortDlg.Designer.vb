<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CulvertSortDlg
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents colId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colChainage As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRemarks As System.Windows.Forms.ColumnHeader
    Public WithEvents labTitle As System.Windows.Forms.Label
    Friend WithEvents btnDown As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.colId = New System.Windows.Forms.ColumnHeader
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colChainage = New System.Windows.Forms.ColumnHeader
        Me.colRemarks = New System.Windows.Forms.ColumnHeader
        Me.colIndex = New System.Windows.Forms.ColumnHeader
        Me.labTitle = New System.Windows.Forms.Label
        Me.btnDown = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnUp
        '
        Me.btnUp.Location = New System.Drawing.Point(391, 62)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(75, 23)
        Me.btnUp.TabIndex = 25
        Me.btnUp.Text = "Up"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(391, 233)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(391, 202)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 23
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colId, Me.colName, Me.colChainage, Me.colRemarks, Me.colIndex})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(0, 62)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(385, 330)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.None
        Me.ListView1.TabIndex = 22
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'colId
        '
        Me.colId.Text = "ID"
        Me.colId.Width = 39
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 144
        '
        'colChainage
        '
        Me.colChainage.Text = "Chainage     "
        Me.colChainage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colChainage.Width = 90
        '
        'colRemarks
        '
        Me.colRemarks.Text = "Remarks"
        Me.colRemarks.Width = 83
        '
        'colIndex
        '
        Me.colIndex.Text = "i"
        Me.colIndex.Width = 0
        '
        'labTitle
        '
        Me.labTitle.BackColor = System.Drawing.Color.Transparent
        Me.labTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.labTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.labTitle.ForeColor = System.Drawing.Color.Firebrick
        Me.labTitle.Location = New System.Drawing.Point(0, 0)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Padding = New System.Windows.Forms.Padding(10)
        Me.labTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labTitle.Size = New System.Drawing.Size(472, 62)
        Me.labTitle.TabIndex = 21
        Me.labTitle.Text = "Click on the ""Chainage Header"" to sort by chainage or select a culvert." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click on the UP/DOWN bu" & _
            "ttons to move the culvert to another position." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click OK to apply the new order."
        Me.labTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDown
        '
        Me.btnDown.Location = New System.Drawing.Point(391, 93)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(75, 23)
        Me.btnDown.TabIndex = 26
        Me.btnDown.Text = "Down"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'CulvertSortDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 392)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.labTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CulvertSortDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sort Culverts"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colIndex As System.Windows.Forms.ColumnHeader
#End Region
End Class
