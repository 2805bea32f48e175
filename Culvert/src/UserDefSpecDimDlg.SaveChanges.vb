' Copies the values the user has edited in this dialog back into the form's m_SelCulvertDim
' object. SaveChanges first turns the typed name into a bracketed label and stores the trimmed
' culvert id. It then picks a branch from the suffix of the object's existing CulvertType and
' walks every row of DataGridView1. In each row it matches the label in the first column against a
' fixed list and writes the value from the second column, divided by 1000, into the field for that
' label. The object is changed in place and nothing is returned, so fields whose label never
' appears in the grid keep the values they held before.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Drawing.Printing
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Data.SqlClient
Imports System.Net.Mail
Partial Public Class UserDefSpecDimDlg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must run after m_SelCulvertDim has been set and DataGridView1 filled with label/value rows.
    ''' A value cell that CInt cannot convert throws partway through, so the fields already written
    ''' stay changed and the rest keep their old values.
    ''' </summary>
    Private Sub SaveChanges()
        'SAVE CULVERT DIM TO MEMORY FROM THE MANUALINPUT FORM
        '==========================================================
        'savechanges to CulvertDim object
        'get name in
        Dim likeTypeLabel As String
        ' Only the first and last characters are checked. "Box 1" becomes "[Box 1]", "[Box 1"
        ' becomes "[Box 1]", and "[Box 1]" stays as it is.
        likeTypeLabel = Trim(TextCulvertName.Text)
        If (Mid(likeTypeLabel, 1, 1) <> "[") Then likeTypeLabel = "[" & likeTypeLabel

        ' An empty or all-blank name gets "[" from the previous line, so DimLen is 1 and the next
        ' line turns it into "[]".
        Dim DimLen As Int16 = Len(likeTypeLabel)

        If (Mid(likeTypeLabel, DimLen, 1) <> "]") Then likeTypeLabel = likeTypeLabel & "]"
        ' The label goes into LikeCulvertType, but the branches below test CulvertType, so
        ' changing the name in the dialog has no effect on which rows are read.
        m_SelCulvertDim.LikeCulvertType = likeTypeLabel
        m_SelCulvertDim.CulvertID = Trim(txtCulvertId.Text)

        'get dim
        'rcp
        If (m_SelCulvertDim.CulvertType.EndsWith("RCP") = True Or _
            m_SelCulvertDim.CulvertType.EndsWith("RCP]") = True) Then
            ' EndsWith is case-sensitive, and both the bare and the bracketed suffix are accepted.
            ' "RCP_PRECAST" does not end in "RCP", and "RCBC_PRECAST" does not end in "RCBC" or
            ' "RCP_PRECAST", so at most one of the four branches runs for any type.
            For Each Item As DataGridViewRow In DataGridView1.Rows
                ' Column 0 holds the row label and is compared as text, so a row is picked up only
                ' if its label matches the string below character for character, including
                ' spelling and spacing. Rows with any other label are skipped, and if a label
                ' appears twice the later row wins.
                Dim ItmDim As Object = Item.Cells.Item(0).Value

                If (ItmDim = "Interal diameter") Then
                    ' CInt rounds to a whole number before the division, so an entry of 1200 is
                    ' stored as 1.2, and "1200.6" becomes 1201 and then 1.201.
                    m_SelCulvertDim.IntHt = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Pipe thickness") Then
                    ' One pipe thickness sets both the crown and the leg thickness.
                    m_SelCulvertDim.DeckThick = CInt(Item.Cells.Item(1).Value) / 1000
                    m_SelCulvertDim.LegThick = CInt(Item.Cells.Item(1).Value) / 1000
                    ' The external width is the diameter plus two wall thicknesses, using the
                    ' IntHt already stored. With 900 and 75 entered it is (900 + 75 + 75) / 1000 =
                    ' 1.05, but only if the diameter row comes before the thickness row. Otherwise
                    ' the previous IntHt is used.
                    m_SelCulvertDim.ExtWd = ((m_SelCulvertDim.IntHt * 1000) + (m_SelCulvertDim.DeckThick * 1000) + (m_SelCulvertDim.LegThick * 1000)) / 1000
                ElseIf (ItmDim = "Headwall height") Then
                    m_SelCulvertDim.HeadHt = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Gap between cells") Then
                    m_SelCulvertDim.gap = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Headwall width") Then
                    m_SelCulvertDim.HeadWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Centre of pipe to end of headwall  - A dimension") Then
                    ' This label and the F-dimension label below contain two spaces before the
                    ' hyphen, and the grid text must match that exactly.
                    m_SelCulvertDim.ADim = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Centre of pipe to end of headwall  - F dimension") Then
                    m_SelCulvertDim.FDim = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Footing width") Then
                    ' Footing, apron, wingwall and bedding values are read only in this branch and
                    ' the ones below that list them. A type outside these four suffixes leaves
                    ' every field unchanged.
                    m_SelCulvertDim.FootWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Footing depth") Then
                    m_SelCulvertDim.FootDth = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Footing overhang") Then
                    m_SelCulvertDim.FootOH = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Apron length") Then
                    m_SelCulvertDim.MinApronLen = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Wingwall width") Then
                    m_SelCulvertDim.WingWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Bedding thickness") Then
                    m_SelCulvertDim.BedThick = CInt(Item.Cells.Item(1).Value) / 1000
                End If

            Next
        End If 'RCP

        ' RCP_PRECAST 
        If (m_SelCulvertDim.CulvertType.EndsWith("RCP_PRECAST") = True Or _
                     m_SelCulvertDim.CulvertType.EndsWith("RCP_PRECAST]") = True) Then

            ' The precast pipe branch reads the same diameter, thickness and gap rows as the plain
            ' pipe branch, then fills three-element arrays for the end-unit dimensions.
            For Each Item As DataGridViewRow In DataGridView1.Rows
                Dim ItmDim As Object = Item.Cells.Item(0).Value
                If (ItmDim = "Interal diameter") Then
                    m_SelCulvertDim.IntHt = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Pipe thickness") Then
                    m_SelCulvertDim.DeckThick = CInt(Item.Cells.Item(1).Value) / 1000
                    m_SelCulvertDim.LegThick = CInt(Item.Cells.Item(1).Value) / 1000
                    ' The same ordering rule applies as in the plain pipe branch: ExtWd uses
                    ' whatever IntHt holds when the thickness row is reached.
                    m_SelCulvertDim.ExtWd = ((m_SelCulvertDim.IntHt * 1000) + (m_SelCulvertDim.DeckThick * 1000) + (m_SelCulvertDim.LegThick * 1000)) / 1000
                ElseIf (ItmDim = "Gap between cells") Then
                    m_SelCulvertDim.gap = CInt(Item.Cells.Item(1).Value) / 1000
                    'RCP_PRECAST
                ElseIf (ItmDim = "Overall width of precast end - 1 cell - B1") Then
                    ' In each array, index 0 holds the 1-cell value, 1 the 2-cell value and 2 the
                    ' 3-cell value, so B1, B2 and B3 go to BDim_RCP_PRECAST(0), (1) and (2).
                    m_SelCulvertDim.BDim_RCP_PRECAST(0) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall width of precast end - 2 cells - B2") Then
                    m_SelCulvertDim.BDim_RCP_PRECAST(1) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall width of precast end - 3 cells - B3") Then
                    m_SelCulvertDim.BDim_RCP_PRECAST(2) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall depth of precast end - 1 cell - C1") Then
                    m_SelCulvertDim.CDim_RCP_PRECAST(0) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall depth of precast end - 2 cells - C2") Then
                    m_SelCulvertDim.CDim_RCP_PRECAST(1) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall depth of precast end - 3 cells - C3") Then
                    m_SelCulvertDim.CDim_RCP_PRECAST(2) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Internal width of headwall between wingwalls - 1 cell - D1") Then
                    m_SelCulvertDim.DDim_RCP_PRECAST(0) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Internal width of headwall between wingwalls - 2 cells - D2") Then
                    m_SelCulvertDim.DDim_RCP_PRECAST(1) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Internal width of headwall between wingwalls - 3 cells - D3") Then
                    m_SelCulvertDim.DDim_RCP_PRECAST(2) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall height of precast end - 1 cell - E1") Then
                    ' E, F, G and H follow the same pattern: the digit at the end of the label
                    ' minus one gives the array index.
                    m_SelCulvertDim.EDim_RCP_PRECAST(0) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall height of precast end - 2 cells - E2") Then
                    m_SelCulvertDim.EDim_RCP_PRECAST(1) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall height of precast end - 3 cells - E3") Then
                    m_SelCulvertDim.EDim_RCP_PRECAST(2) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Thickness of headwall and wingwalls - 1 cell - F1") Then
                    m_SelCulvertDim.FDim_RCP_PRECAST(0) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Thickness of headwall and wingwalls - 2 cells - F2") Then
                    m_SelCulvertDim.FDim_RCP_PRECAST(1) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Thickness of headwall and wingwalls - 3 cells - F3") Then
                    m_SelCulvertDim.FDim_RCP_PRECAST(2) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "External height of wingwall at small end - 1 cell - G1") Then
                    m_SelCulvertDim.GDim_RCP_PRECAST(0) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "External height of wingwall at small end - 2 cells - G2") Then
                    m_SelCulvertDim.GDim_RCP_PRECAST(1) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "External height of wingwall at small end - 3 cells - G3") Then
                    m_SelCulvertDim.GDim_RCP_PRECAST(2) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Apron thickness - 1 cell - H1") Then
                    m_SelCulvertDim.HDim_RCP_PRECAST(0) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Apron thickness - 2 cells - H2") Then
                    m_SelCulvertDim.HDim_RCP_PRECAST(1) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Apron thickness - 3 cells - H3") Then
                    m_SelCulvertDim.HDim_RCP_PRECAST(2) = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Bedding thickness") Then
                    ' Bedding thickness is the only row here outside the lettered end-unit set.
                    ' Headwall, footing and apron rows are not read for this type.
                    m_SelCulvertDim.BedThick = CInt(Item.Cells.Item(1).Value) / 1000
                End If
            Next 'datagridview1 items
        End If 'rcp_precast

        'rcbc
        If (m_SelCulvertDim.CulvertType.EndsWith("RCBC") = True Or _
            m_SelCulvertDim.CulvertType.EndsWith("RCBC]") = True) Then

            ' For box types the external width comes straight from "Total width", not from
            ' internal size plus walls, so the row order does not matter here.
            For Each Item As DataGridViewRow In DataGridView1.Rows
                Dim ItmDim As Object = Item.Cells.Item(0).Value
                If (ItmDim = "Total width") Then
                    ' As in the other branches, the whole-number entry is divided by 1000, so a
                    ' total width of 2400 is stored as 2.4.
                    m_SelCulvertDim.ExtWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Interal height") Then
                    m_SelCulvertDim.IntHt = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Crown thickness") Then
                    m_SelCulvertDim.DeckThick = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Leg thickness") Then
                    m_SelCulvertDim.LegThick = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Headwall height") Then
                    m_SelCulvertDim.HeadHt = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Headwall width") Then
                    m_SelCulvertDim.HeadWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Gap between cells") Then
                    m_SelCulvertDim.gap = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Slab link width") Then
                    m_SelCulvertDim.SlabWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Slab link thickness") Then
                    m_SelCulvertDim.SlabThick = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Slab link overhang") Then
                    m_SelCulvertDim.SlabOH = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base thickness") Then
                    ' The ordinary and aggressive-environment base thicknesses are kept in
                    ' separate fields, and each has its own row.
                    m_SelCulvertDim.BaseThick = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base thickness - Aggressive environment") Then
                    m_SelCulvertDim.BaseThickAg = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base overhang") Then
                    m_SelCulvertDim.BaseOH = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base sec reinforcing centres") Then
                    m_SelCulvertDim.BaseSecCen = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Inside leg to edge of headwall (skew 0-10)") Then
                    ' The four skew ranges map to separate fields: 0–10 to QDim, 11–20 to X1Dim,
                    ' 21–30 to X2Dim and 31–45 to X3Dim. Each one is read only when its exact
                    ' label is present.
                    m_SelCulvertDim.QDim = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Inside leg to edge of headwall (skew 11-20)") Then
                    m_SelCulvertDim.X1Dim = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Inside leg to edge of headwall (skew 21-30)") Then
                    m_SelCulvertDim.X2Dim = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Inside leg to edge of headwall (skew 31-45)") Then
                    m_SelCulvertDim.X3Dim = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Nib width") Then
                    m_SelCulvertDim.NibWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Nib depth") Then
                    m_SelCulvertDim.NibDth = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Nib reinforcing gap") Then
                    ' Nib and recess rows are read here and again in the precast box branch, under
                    ' the same labels and into the same fields.
                    m_SelCulvertDim.NibReoGap = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Recess overhang") Then
                    m_SelCulvertDim.RecessOh = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Recess depth") Then
                    m_SelCulvertDim.RecessDth = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Apron length") Then
                    m_SelCulvertDim.MinApronLen = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Wingwall width") Then
                    m_SelCulvertDim.WingWd = CInt(Item.Cells.Item(1).Value) / 1000
                End If

            Next
        End If 'RCBC
        'RCBC_PRECAST
        If (m_SelCulvertDim.CulvertType.EndsWith("RCBC_PRECAST") = True Or _
           m_SelCulvertDim.CulvertType.EndsWith("RCBC_PRECAST]") = True) Then

            ' Precast box dimensions are single values, not per-cell arrays as in the precast pipe
            ' branch. Headwall, slab link, skew, apron and wingwall rows are not read for this
            ' type.
            For Each Item As DataGridViewRow In DataGridView1.Rows
                Dim ItmDim As Object = Item.Cells.Item(0).Value
                If (ItmDim = "Total width") Then
                    m_SelCulvertDim.ExtWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Interal height") Then
                    m_SelCulvertDim.IntHt = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Crown thickness") Then
                    m_SelCulvertDim.DeckThick = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Leg thickness") Then
                    m_SelCulvertDim.LegThick = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Gap between cells") Then
                    m_SelCulvertDim.gap = CInt(Item.Cells.Item(1).Value) / 1000

                    'ADDED RCBC_PRECAST
                ElseIf (ItmDim = "Overall width of precast end - B") Then
                    ' B, C, E, F, G, H and K each map to one scalar field with the _RCBC_PRECAST
                    ' suffix.
                    m_SelCulvertDim.BDim_RCBC_PRECAST = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall depth of precast end - C") Then
                    m_SelCulvertDim.CDim_RCBC_PRECAST = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Overall height of precast end - E") Then
                    m_SelCulvertDim.EDim_RCBC_PRECAST = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Thickness of headwall and wingwalls - F") Then
                    m_SelCulvertDim.FDim_RCBC_PRECAST = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "External height of wingwall at small end - G") Then
                    m_SelCulvertDim.GDim_RCBC_PRECAST = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Thickness of apron - H") Then
                    m_SelCulvertDim.HDim_RCBC_PRECAST = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Distance between end of box and wingwall for multi-cells - K") Then
                    m_SelCulvertDim.KDim_RCBC_PRECAST = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base thickness - precast") Then
                    ' The precast base thickness goes to BaseThick_Precast. The cast-in-place row
                    ' below writes BaseThick, the same field the plain box branch fills from "Base
                    ' thickness".
                    m_SelCulvertDim.BaseThick_Precast = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base thickness - cast insitu") Then
                    m_SelCulvertDim.BaseThick = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base thickness - Aggressive environment") Then
                    m_SelCulvertDim.BaseThickAg = CInt(Item.Cells.Item(1).Value) / 1000

                ElseIf (ItmDim = "Base sec reinforcing centres") Then
                    m_SelCulvertDim.BaseSecCen = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Base overhang") Then
                    ' Base overhang and secondary reinforcing centres use the same labels and
                    ' fields as the plain box branch.
                    m_SelCulvertDim.BaseOH = CInt(Item.Cells.Item(1).Value) / 1000

                ElseIf (ItmDim = "Nib width") Then
                    m_SelCulvertDim.NibWd = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Nib depth") Then
                    m_SelCulvertDim.NibDth = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Nib reinforcing gap") Then
                    m_SelCulvertDim.NibReoGap = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Recess overhang") Then
                    m_SelCulvertDim.RecessOh = CInt(Item.Cells.Item(1).Value) / 1000
                ElseIf (ItmDim = "Recess depth") Then
                    ' After the last row the object holds the merged result: values from matched
                    ' rows replaced, everything else as it was before the call.
                    m_SelCulvertDim.RecessDth = CInt(Item.Cells.Item(1).Value) / 1000
                End If

            Next
        End If 'RCBCPRECAST

    End Sub

End Class
