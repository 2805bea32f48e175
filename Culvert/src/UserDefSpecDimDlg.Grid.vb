' Dialog logic for a grid of named culvert dimensions and their values. Write-only properties
' store the culvert number, the standard and non-standard spec data and the mode into fields. The
' grid handlers require each Value entry to be non-empty and numeric, and shade the cells. They
' also refuse edits on rows whose name ends with "^". A right-click menu copies the culvert name,
' ID and every row to the clipboard as tab-separated text.
Partial Public Class UserDefSpecDimDlg
    Inherits System.Windows.Forms.Form

    Private Enum enmCulvertMode
        Change
        Add
    End Enum

    Public WriteOnly Property CulvertNo() As Short
        Set(ByVal value As Short)
            m_CulvertNo = value
        End Set
    End Property

    Public WriteOnly Property StdSpecData() As StdSpecDataClass
        Set(ByVal value As StdSpecDataClass)
            m_StdSpecData = value
        End Set
    End Property

    Public WriteOnly Property NonStdSpecData() As StdSpecDataClass
        Set(ByVal value As StdSpecDataClass)
            m_NonStdSpecData = value
        End Set
    End Property

    Public WriteOnly Property Mode() As Short
        Set(ByVal value As Short)
            m_Mode = value
        End Set
    End Property

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        ' The row error is cleared first so that a value passing both checks leaves no message
        ' from an earlier failed attempt.
        DataGridView1.Rows(e.RowIndex).ErrorText = ""

        If DataGridView1.Columns(e.ColumnIndex).Name = "Value" Then
            If String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                DataGridView1.Rows(e.RowIndex).ErrorText = "Value must not be empty"
                ' Cancelling keeps the user in the cell until the entry is valid.
                e.Cancel = True
            ' This check runs only on a non-empty value, so an empty cell keeps the message
            ' above.
            ElseIf Not (IsNumeric(e.FormattedValue.ToString)) Then
                DataGridView1.Rows(e.RowIndex).ErrorText = "Value must be numeric"
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub CopyDimensionsToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyDimensionsToClipboardToolStripMenuItem.Click
        Dim ms As New System.Text.StringBuilder

        ms.AppendLine("User defined culvert: " & TextCulvertName.Text & " ID: " & txtCulvertId.Text)
        ms.AppendLine("Culvert dimension" & vbTab & "mm")

        For Each row As DataGridViewRow In Me.DataGridView1.Rows
            ' Column 0 holds the dimension name and column 1 its value. For example, a row with
            ' "Width" and 1200 becomes "Width", a tab, then "1200".
            ms.AppendLine(row.Cells(0).Value + vbTab + row.Cells(1).Value.ToString())
        Next

        ' The assembled text replaces whatever the clipboard held before.
        Clipboard.SetText(ms.ToString())

    End Sub

    Private Sub DataGridView1_MouseDown_1(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                ' The location is relative to the grid, because the sender is the grid itself.
                Me.ContextMenuStrip1.Show(CType(sender, Control), e.Location)
            End If
        End If

    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting

        ' Name cells are always grey. A value cell is grey only when its row's name ends with "^",
        ' which is the same test CellBeginEdit uses to block editing.
        If e.ColumnIndex = 0 Then
            e.CellStyle.BackColor = Color.Gainsboro

        ElseIf e.ColumnIndex = 1 Then
            Dim dimText As String
            dimText = DataGridView1.Rows(e.RowIndex).Cells(0).Value
            If dimText.EndsWith("^") Then
                e.CellStyle.BackColor = Color.Gainsboro
            Else
                e.CellStyle.BackColor = Color.WhiteSmoke
            End If
        End If

    End Sub

    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit

        Dim dataGrid As DataGridView = CType(sender, DataGridView)

        If dataGrid.Columns(e.ColumnIndex).Index = 1 Then
            'edit number not allowed
            Dim name As String
            name = (dataGrid.Rows(e.RowIndex).Cells(0).Value)
            ' A name ending with "^" marks a fixed value, so the edit is refused before the cell
            ' can change.
            If name.EndsWith("^") Then
                e.Cancel = True
            End If
        End If

    End Sub

End Class
