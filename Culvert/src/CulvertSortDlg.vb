''' <summary>
''' Lets the user reorder the culverts of a project, either by clicking a column header to sort or
''' by moving the focused row up or down one place at a time. On load it copies the project into a
''' snapshot, and each list row keeps its culvert's original 1-based position in a fifth column. On
''' OK, if anything moved, ApplyChanges walks the rows in their new order and copies each culvert's
''' data from the snapshot into the matching slot of the live project. CulvertProject and CulvertNo
''' must be set before the form loads. DialogResult is OK only when the order was changed.
''' </summary>
Public Class CulvertSortDlg
    Public Enum MoveType
        UP = 1
        DOWN = 2
    End Enum

    ''' <summary>
    ''' Holds the last clicked column, whose text carries a "&gt; " or "&lt; " marker for ascending
    ''' or descending; the marker is stripped on the next header click.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    Private m_CulvertPrj As CulvertProjectClass
    ''' <summary>
    ''' Filled on load and left untouched afterwards, so ApplyChanges can overwrite the live project
    ''' slot by slot and still read every culvert's original data.
    ''' </summary>
    Private m_OrgCulvertPrj As CulvertProjectClass = New CulvertProjectClass

    ''' <summary>
    ''' Holds a 1-based culvert number: on entry it picks the row to select, and after OK it gives
    ''' the focused row's new position.
    ''' </summary>
    Private m_CulvertNo As Short
    ''' <summary>
    ''' Becomes true after any column sort or successful move, and OK writes back only when it is
    ''' true.
    ''' </summary>
    Private m_SortingHasOccurred As Boolean

    Private Sub CulvertSortForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        m_SortingHasOccurred = False

        ''----------------------------------
        ' Get a copy of the Culvert project 
        ' so the original order can be restored
        ' if the operation is cancelled
        ''----------------------------------
        m_CulvertPrj.CopyDataTo(m_OrgCulvertPrj)

        ' The tags let one click handler tell the two buttons apart.
        btnUp.Tag = MoveType.UP
        btnDown.Tag = MoveType.DOWN
        Me.labTitle.Text = "Click on the 'Chainage Header' to sort by chainage " & vbCrLf & _
                           "Or select a culvert and click on the UP/DOWN buttons to move the culvert to another position." & vbCrLf & _
                           "Click OK to apply the new order."
        InitSortList()
    End Sub

    Private Sub btnMoveUpDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click, btnDown.Click
        Dim btn As Button = CType(sender, Button)
        Dim bDirection As Boolean = CBool(IIf(btn.Tag = MoveType.UP, True, False))
        MoveItems(bDirection)
    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Starts as Cancel, so closing without a sort or move reports no change.
        Me.DialogResult = DialogResult.Cancel
        If m_SortingHasOccurred Then
            ApplyChanges()

            m_CulvertPrj.DataChanged = True
            ' For example, if the focused row ends at index 2, CulvertNo becomes 3.
            m_CulvertNo = Me.ListView1.FocusedItem.Index + 1
            Me.DialogResult = DialogResult.OK
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub ListView1_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        '-----------------------------------------------
        ' Determine whether the column is the same as the last column clicked.
        '-----------------------------------------------
        Dim cHead As ColumnHeader = ListView1.Columns(eventArgs.Column)
        Dim aSortOrder As SortOrder

        '--------------------------------------------------------------------------
        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object. Setting this property immediately sorts the 
        ' ListView using the ListViewItemComparer object.
        '--------------------------------------------------------------------------
        If m_SortingColumn Is Nothing Then
            aSortOrder = SortOrder.Ascending
        Else
            ' A second click on the same column toggles the order: "> " (ascending) turns into
            ' descending and "< " turns back into ascending. Clicking a different column always
            ' starts ascending.
            If cHead.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    aSortOrder = SortOrder.Descending
                Else
                    aSortOrder = SortOrder.Ascending
                End If
            Else
                aSortOrder = SortOrder.Ascending
            End If

            ' Removes the two-character marker from the previous column before the new column is
            ' marked.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        m_SortingColumn = cHead
        If (aSortOrder = SortOrder.Ascending) Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        '----------------------------
        ' Perform the sort
        '----------------------------
        ListView1.ListViewItemSorter = New ListViewItemComparer(eventArgs.Column, aSortOrder)
        ListView1.Sort()
        m_SortingHasOccurred = True
    End Sub

    Private Sub InitSortList()

        ListView1.Items.Clear()
        ' Project culverts are indexed from 1, while list rows are indexed from 0.
        For ix As Short = 0 To m_CulvertPrj.NoOfCulverts - 1

            With m_CulvertPrj(ix + 1).CulvertData
                ' Pads the tag to width 2 and the chainage to width 11, which right-aligns their
                ' text.
                Dim cultag As String = String.Format("{0,2}", .CulvertTag)
                Dim chainage As String = String.Format("{0,11}", .Chainage)

                Dim item As ListViewItem = ListView1.Items.Add(cultag)
                item.SubItems.Add(.CulvertName)
                item.SubItems.Add(chainage)
                item.SubItems.Add(.Remarks)
                ' Sub-item 4 stores the original 1-based position, which ApplyChanges uses to find
                ' each row's source culvert.
                item.SubItems.Add(ix + 1)

            End With

        Next ix

        ' Selects the row only when CulvertNo lies within the list; for example, CulvertNo 5 with
        ' 4 rows selects nothing.
        If ListView1.Items.Count > (m_CulvertNo - 1) Then
            ListView1.Items(m_CulvertNo - 1).Selected = True
            ListView1.Items(m_CulvertNo - 1).Focused = True
        End If
    End Sub

    Private Sub MoveItems(ByVal bUp As Boolean)
        Dim bMoved As Boolean

        If Me.ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If
        ' A manual move replaces any column sort, so the list must not re-sort on insert.
        Me.ListView1.ListViewItemSorter = Nothing

        Dim nIndex As Integer = Me.ListView1.FocusedItem.Index
        Dim oPrevItem As ListViewItem = Me.ListView1.FocusedItem
        ' The focused item is removed and a clone is inserted one row away, which swaps it with
        ' its neighbour and keeps all its sub-items.
        Dim oClone As ListViewItem = DirectCast(Me.ListView1.FocusedItem.Clone, ListViewItem)

        If bUp Then
            ' Moving up from the top row or down from the bottom row changes nothing and leaves
            ' m_SortingHasOccurred as it was.
            If nIndex > 0 Then
                nIndex -= 1
                '
                Me.ListView1.Items.Remove(oPrevItem)
                Me.ListView1.Items.Insert(nIndex, oClone)
                '
                Me.ListView1.Items(nIndex).Selected = True
                Me.ListView1.Items(nIndex).Focused = True
                bMoved = True
            End If
        Else
            If nIndex < (Me.ListView1.Items.Count - 1) Then
                nIndex += 1
                '
                Me.ListView1.Items.Remove(oPrevItem)
                Me.ListView1.Items.Insert(nIndex, oClone)
                '
                Me.ListView1.Items(nIndex).Selected = True
                Me.ListView1.Items(nIndex).Focused = True
                bMoved = True
            End If
        End If

        If bMoved Then
            m_SortingHasOccurred = True
        End If
        Me.ListView1.Focus()
    End Sub

    Private Sub ApplyChanges()
        For ix As Short = 1 To ListView1.Items.Count
            ' For example, if row 0 holds original number 3, culvert 1 of the live project
            ' receives a copy of original culvert 3.
            Dim nNo As Integer = Trim(ListView1.Items(ix - 1).SubItems(4).Text)
            Dim project As CulvertClass = m_CulvertPrj(ix)
            Dim org_project As CulvertClass = m_OrgCulvertPrj(nNo)
            ' The data is read from the snapshot and not the live project, because earlier passes
            ' of this loop may already have overwritten live slots.
            org_project.CopyDataTo(project)
        Next

    End Sub

    ''' <summary>
    ''' Must be set before the form loads, since Load copies this project and builds the list from
    ''' it.
    ''' </summary>
    Public Property CulvertProject() As CulvertProjectClass
        Get
            Return m_CulvertPrj
        End Get
        Set(ByVal value As CulvertProjectClass)
            m_CulvertPrj = value
        End Set
    End Property

    ''' <summary>
    ''' After OK, the caller reads this to find the new position of the focused culvert.
    ''' </summary>
    Public Property CulvertNo() As Short
        Get
            Return m_CulvertNo
        End Get
        Set(ByVal value As Short)
            m_CulvertNo = value
        End Set
    End Property

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
