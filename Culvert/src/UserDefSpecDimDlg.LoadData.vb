' Fills the dialog's two-column grid with the dimensions of one culvert, one label/value row per
' dimension, and picks the set of rows from the suffix of the culvert's type string. Four families
' are recognised: RCP, RCP_PRECAST, RCBC and RCBC_PRECAST, each also with a trailing bracket. None
' of these suffixes is a tail of another, so at most one block runs for a given type, and an
' unmatched type leaves the grid empty. Within each block, strict comparisons on the internal
' height (0.7, and 2.2 for precast pipe ends) and on the total width (1.5, box culverts only) add
' or drop rows, so both the row count and the row order depend on the data. Every value shown
' passes through m_to_mm, and every call also replaces the dataTableCulvDim field with an empty
' table.
Imports CulvertFactory.AutoCadFunctions
Imports GARDANIA.Win.Drawing
Imports GARDANIA.Win
Imports System.Windows.Forms
Imports CulvertFactory.Convert
Partial Public Class UserDefSpecDimDlg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid from SelCulvertDim on each call. Rows are identified only by their label
    ''' in column 0 and by their position, with no Tag or key stored, so changing a label or the
    ''' order of steps changes what a row means to anything reading the grid. The parameter is ByRef
    ''' but is never reassigned, so the caller's reference stays as it was.
    ''' </summary>
    Private Sub LoadData(ByRef SelCulvertDim As CulvertDimClass)
        ' The field is replaced with an empty table before the Nothing check, so even an empty
        ' selection leaves it blank; nothing in this method adds columns or rows to it.
        dataTableCulvDim = New DataTable
        ' Every block below only appends rows, so this clear keeps the rows of an earlier
        ' selection from piling up. Rows.Clear and Rows.Add both need the grid to be unbound (no
        ' DataSource), and the Cells(0)/Cells(1) writes need at least two columns.
        DataGridView1.Rows.Clear()
        Dim j As Integer
        Dim r As DataGridViewRow
        ' With no selection the grid stays empty and the two text boxes keep whatever text they
        ' had, because the exit comes before they are written.
        If SelCulvertDim Is Nothing Then Exit Sub
        ' The name box shows LikeCulvertType, but only CulvertType decides which rows follow.
        TextCulvertName.Text = SelCulvertDim.LikeCulvertType
        txtCulvertId.Text = SelCulvertDim.CulvertID
        With SelCulvertDim
            ' Cast-in-place pipe, with the bracketed variant matched alongside the bare one.
            ' CulvertType must be non-null because EndsWith is called on it directly and Or
            ' evaluates both sides. Worked count: IntHt 0.6 gives 12 rows (five common rows, A, F,
            ' footing width, footing depth, footing overhang, apron length, bedding), and IntHt
            ' 0.9 gives 9 (five common rows, footing depth, footing overhang, wingwall width,
            ' bedding).
            If .CulvertType.EndsWith("RCP") Or .CulvertType.EndsWith("RCP]") Then
                ' Rows.Add returns the index of the new row, which is then used to fetch that row
                ' so both cells can be set; every row below repeats this three-step pattern.
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Interal diameter"
                ' Column 1 always receives the converted value, never the raw stored one, so every
                ' number in the grid is on m_to_mm's scale.
                r.Cells(1).Value = m_to_mm(.IntHt)
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Pipe thickness"
                r.Cells(1).Value = m_to_mm(.LegThick)

                ' Headwall height, headwall width and the gap follow for every cast-in-place pipe,
                ' before any size test.
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Headwall height"
                r.Cells(1).Value = m_to_mm(.HeadHt)
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Headwall width"
                r.Cells(1).Value = m_to_mm(.HeadWd)
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Gap between cells"
                r.Cells(1).Value = m_to_mm(.gap)

                'apron parameters
                If .IntHt < 0.7 Then
                    ' A, F and footing width appear only below 0.7. The test is strict, so an
                    ' IntHt of exactly 0.7 shows neither these rows nor the wingwall row further
                    ' down.
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Centre of pipe to end of headwall  - A dimension"
                    r.Cells(1).Value = m_to_mm(.ADim)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Centre of pipe to end of headwall  - F dimension"
                    r.Cells(1).Value = m_to_mm(.FDim)
                    'footing
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Footing width"
                    r.Cells(1).Value = m_to_mm(.FootWd)
                End If
                ' Footing depth and overhang sit outside any height test and always appear,
                ' between the small-pipe footing width and the apron length, so they fall inside
                ' the apron grouping in the row order.
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Footing depth"
                r.Cells(1).Value = m_to_mm(.FootDth)
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Footing overhang"
                r.Cells(1).Value = m_to_mm(.FootOH)
                'apron parameters
                If .IntHt < 0.7 Then
                    ' This repeats the same IntHt < 0.7 bound as above but is kept separate so
                    ' that apron length lands after the footing rows; an IntHt of 0.5 passes both
                    ' tests.
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Apron length"
                    r.Cells(1).Value = m_to_mm(.MinApronLen)
                End If
                'wingwall parameters
                If .IntHt > 0.7 Then
                    ' Wingwall width is the large-pipe counterpart of the apron rows; with IntHt
                    ' 1.2 only this branch of the two runs.
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Wingwall width"
                    r.Cells(1).Value = m_to_mm(.WingWd)
                End If
                ' Bedding thickness closes every cast-in-place pipe listing, whatever the size.
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Bedding thickness"
                r.Cells(1).Value = m_to_mm(.BedThick)
            End If
            ' Precast pipe ends. A type ending in RCP_PRECAST does not end in RCP, so this block
            ' never runs together with the one above. Each lettered array from Bdim to Hdim holds
            ' one value per cell count, with index 0 for one cell.
            If .CulvertType.EndsWith("RCP_PRECAST") Or .CulvertType.EndsWith("RCP_PRECAST]") Then
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Interal diameter"
                r.Cells(1).Value = m_to_mm(.IntHt)
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Pipe thickness"
                r.Cells(1).Value = m_to_mm(.LegThick)
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Gap between cells"
                r.Cells(1).Value = m_to_mm(.gap)

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Overall width of precast end - 1 cell - B1"
                ' Index 0 is read unconditionally, so each of the seven arrays Bdim through Hdim
                ' must have at least one element.
                r.Cells(1).Value = m_to_mm(.Bdim_RCP_PRECAST(0))
                ' Below 2.2 the two- and three-cell values are added too, reading indexes 1 and 2,
                ' so the arrays then need three elements; at 2.2 or more only the one-cell row is
                ' shown. Worked count: IntHt 1.8 gives 31 rows (3 + 7 x 3 + 6 + 1), and IntHt 2.4
                ' gives 17 (3 + 7 + 6 + 1).
                If .IntHt < 2.2 Then
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall width of precast end - 2 cells - B2"
                    r.Cells(1).Value = m_to_mm(.Bdim_RCP_PRECAST(1))
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall width of precast end - 3 cells - B3"
                    r.Cells(1).Value = m_to_mm(.Bdim_RCP_PRECAST(2))
                End If

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Overall depth of precast end - 1 cell - C1"
                r.Cells(1).Value = m_to_mm(.Cdim_RCP_PRECAST(0))
                ' The same 2.2 test is repeated for each letter so that a letter's one-, two- and
                ' three-cell rows stay next to each other instead of being grouped by cell count.
                If .IntHt < 2.2 Then
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall depth of precast end - 2 cells - C2"
                    r.Cells(1).Value = m_to_mm(.Cdim_RCP_PRECAST(1))
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall depth of precast end - 3 cells - C3"
                    r.Cells(1).Value = m_to_mm(.Cdim_RCP_PRECAST(2))
                End If

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Internal width of headwall between wingwalls - 1 cell - D1"
                r.Cells(1).Value = m_to_mm(.Ddim_RCP_PRECAST(0))
                If .IntHt < 2.2 Then
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Internal width of headwall between wingwalls - 2 cells - D2"
                    r.Cells(1).Value = m_to_mm(.Ddim_RCP_PRECAST(1))
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Internal width of headwall between wingwalls - 3 cells - D3"
                    r.Cells(1).Value = m_to_mm(.Ddim_RCP_PRECAST(2))
                End If

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Overall height of precast end - 1 cell - E1"
                r.Cells(1).Value = m_to_mm(.Edim_RCP_PRECAST(0))
                If .IntHt < 2.2 Then
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall height of precast end - 2 cells - E2"
                    r.Cells(1).Value = m_to_mm(.Edim_RCP_PRECAST(1))
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall height of precast end - 3 cells - E3"
                    r.Cells(1).Value = m_to_mm(.Edim_RCP_PRECAST(2))
                End If

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Thickness of headwall and wingwalls - 1 cell - F1"
                r.Cells(1).Value = m_to_mm(.Fdim_RCP_PRECAST(0))
                If .IntHt < 2.2 Then
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Thickness of headwall and wingwalls - 2 cells - F2"
                    r.Cells(1).Value = m_to_mm(.Fdim_RCP_PRECAST(1))
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Thickness of headwall and wingwalls - 3 cells - F3"
                    r.Cells(1).Value = m_to_mm(.Fdim_RCP_PRECAST(2))
                End If

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "External height of wingwall at small end - 1 cell - G1"
                r.Cells(1).Value = m_to_mm(.Gdim_RCP_PRECAST(0))
                If .IntHt < 2.2 Then
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "External height of wingwall at small end - 2 cells - G2"
                    r.Cells(1).Value = m_to_mm(.Gdim_RCP_PRECAST(1))
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "External height of wingwall at small end - 3 cells - G3"
                    r.Cells(1).Value = m_to_mm(.Gdim_RCP_PRECAST(2))
                End If

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Apron thickness - 1 cell - H1"
                r.Cells(1).Value = m_to_mm(.Hdim_RCP_PRECAST(0))
                If .IntHt < 2.2 Then
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Apron thickness - 2 cells - H2"
                    r.Cells(1).Value = m_to_mm(.Hdim_RCP_PRECAST(1))
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Apron thickness - 3 cells - H3"
                    r.Cells(1).Value = m_to_mm(.Hdim_RCP_PRECAST(2))
                End If


                'other dimensions
                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                ' T1 to T6 are single values rather than per-cell arrays, so these six rows appear
                ' for every pipe size.
                r.Cells(0).Value = "Headwall extension for precast end - T1 dimension^"
                r.Cells(1).Value = m_to_mm(.T1_dim_RCP_PRECAST)

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Cutoff wall for precast end - T2 dimension^"
                r.Cells(1).Value = m_to_mm(.T2_dim_RCP_PRECAST)

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Headwall extension for precast end - T3 dimension^"
                r.Cells(1).Value = m_to_mm(.T3_dim_RCP_PRECAST)

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Headwall extension for precast end - T4 dimension^"
                r.Cells(1).Value = m_to_mm(.T4_dim_RCP_PRECAST)

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Headwall extension for precast end - T5 dimension^"
                r.Cells(1).Value = m_to_mm(.T5_dim_RCP_PRECAST)

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                r.Cells(0).Value = "Cutoff wall for precast end - T6 dimension^"
                r.Cells(1).Value = m_to_mm(.T6_dim_RCP_PRECAST)

                j = DataGridView1.Rows.Add()
                r = DataGridView1.Rows(j)
                ' Bedding closes the precast pipe listing, as it does the cast-in-place one.
                r.Cells(0).Value = "Bedding thickness"
                r.Cells(1).Value = m_to_mm(.BedThick)

            End If
            ' Cast-in-place box culvert. Worked counts: ExtWd 2.4 with IntHt 1.2 gives 20 rows (7
            ' common rows, 3 slab link, 4 base, 5 nib/recess, wingwall width), and ExtWd 1.2 with
            ' IntHt 0.6 gives 16 rows (7 common rows, 4 base, 4 skew offsets, apron length).
            If .CulvertType.EndsWith("RCBC") Or .CulvertType.EndsWith("RCBC]") Then
                ' The inner With names the same object as the outer one, so the member references
                ' below resolve exactly as they would without it.
                With SelCulvertDim
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Total width"
                    r.Cells(1).Value = m_to_mm(.ExtWd)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Interal height"
                    r.Cells(1).Value = m_to_mm(.IntHt)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Crown thickness"
                    r.Cells(1).Value = m_to_mm(.DeckThick)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Leg thickness"
                    r.Cells(1).Value = m_to_mm(.LegThick)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Headwall height"
                    r.Cells(1).Value = m_to_mm(.HeadHt)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Headwall width"
                    r.Cells(1).Value = m_to_mm(.HeadWd)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Gap between cells"
                    r.Cells(1).Value = m_to_mm(.gap)
                    ' Slab link rows depend on total width, not height, and appear only strictly
                    ' above 1.5; an ExtWd of exactly 1.5 omits them.
                    If .ExtWd > 1.5 Then
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Slab link width"
                        r.Cells(1).Value = m_to_mm(.SlabWd)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Slab link thickness"
                        r.Cells(1).Value = m_to_mm(.SlabThick)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Slab link overhang"
                        r.Cells(1).Value = m_to_mm(.SlabOH)
                    End If
                    'base slab
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base thickness"
                    r.Cells(1).Value = m_to_mm(.BaseThick)
                    'base slab for aggressive environment
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base thickness - Aggressive environment"
                    r.Cells(1).Value = m_to_mm(.BaseThickAg)
                    ' Here base overhang comes after the aggressive-environment thickness, whereas
                    ' in the precast box block it comes last among the base rows.
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base overhang"
                    r.Cells(1).Value = m_to_mm(.BaseOH)
                    'base sec reinforcing centres
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base sec reinforcing centres"
                    r.Cells(1).Value = m_to_mm(.BaseSecCen)
                    'apron parameters
                    If .IntHt < 0.7 Then
                        ' The four headwall-edge offsets are listed one per skew band; the bands
                        ' appear only in the labels, and no skew value is read here.
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Inside leg to edge of headwall (skew 0-10)"
                        r.Cells(1).Value = m_to_mm(.QDim)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Inside leg to edge of headwall (skew 11-20)"
                        r.Cells(1).Value = m_to_mm(.X1Dim)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Inside leg to edge of headwall (skew 21-30)"
                        r.Cells(1).Value = m_to_mm(.X2Dim)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Inside leg to edge of headwall (skew 31-45)"
                        r.Cells(1).Value = m_to_mm(.X3Dim)
                    End If
                    'Nibs
                    If .IntHt > 0.7 Then
                        ' Nib and recess rows are the large-box counterpart of the skew rows; as
                        ' with pipes, an IntHt of exactly 0.7 gets neither group.
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Nib width"
                        r.Cells(1).Value = m_to_mm(.NibWd)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Nib depth"
                        r.Cells(1).Value = m_to_mm(.NibDth)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Nib reinforcing gap"
                        r.Cells(1).Value = m_to_mm(.NibReoGap)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Recess overhang"
                        r.Cells(1).Value = m_to_mm(.RecessOh)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Recess depth"
                        r.Cells(1).Value = m_to_mm(.RecessDth)
                    End If
                    ' Apron length repeats the IntHt < 0.7 test so that it follows the nib rows in
                    ' order; for a small box it is the last row.
                    If .IntHt < 0.7 Then
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Apron length"
                        r.Cells(1).Value = m_to_mm(.MinApronLen)
                    End If
                    'wingwall parameters
                    If .IntHt > 0.7 Then
                        ' Wingwall width is the last row for a box taller than 0.7.
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Wingwall width"
                        r.Cells(1).Value = m_to_mm(.WingWd)
                    End If
                End With
            End If
            ' Precast box ends. Unlike precast pipes, these lettered dimensions are single values
            ' with no per-cell arrays and no height-dependent counts, and the set has K but no D.
            ' Only the nib rows depend on IntHt, so the listing has 28 rows above 0.7 and 23
            ' otherwise.
            If .CulvertType.EndsWith("RCBC_PRECAST") Or .CulvertType.EndsWith("RCBC_PRECAST]") Then
                With SelCulvertDim
                    ' Unlike the cast-in-place box, there are no headwall height, headwall width
                    ' or slab link rows here; after the gap the listing moves to the lettered
                    ' precast dimensions.
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Total width"
                    r.Cells(1).Value = m_to_mm(.ExtWd)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Interal height"
                    r.Cells(1).Value = m_to_mm(.IntHt)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Crown thickness"
                    r.Cells(1).Value = m_to_mm(.DeckThick)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Leg thickness"
                    r.Cells(1).Value = m_to_mm(.LegThick)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Gap between cells"
                    r.Cells(1).Value = m_to_mm(.gap)
                    'other dimensions
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall width of precast end - B"
                    r.Cells(1).Value = m_to_mm(.BDim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall depth of precast end - C"
                    r.Cells(1).Value = m_to_mm(.CDim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Overall height of precast end - E"
                    r.Cells(1).Value = m_to_mm(.EDim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Thickness of headwall and wingwalls - F"
                    r.Cells(1).Value = m_to_mm(.FDim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "External height of wingwall at small end - G"
                    r.Cells(1).Value = m_to_mm(.GDim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Thickness of apron - H"
                    r.Cells(1).Value = m_to_mm(.HDim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Distance between end of box and wingwall for multi-cells - K"
                    r.Cells(1).Value = m_to_mm(.KDim_RCBC_PRECAST)
                    'other dimensions
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Headwall extension for precast end - T1 dimension^"
                    r.Cells(1).Value = m_to_mm(.T1_dim_RCBC_PRECAST)
                    ' The index from this Add is used after the blank line, and j is not touched
                    ' in between, so the T2 value still goes into the row just added.
                    j = DataGridView1.Rows.Add()

                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Cutoff wall for precast end - T2 dimension^"
                    r.Cells(1).Value = m_to_mm(.T2_dim_RCBC_PRECAST)

                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Headwall extension for precast end - T3 dimension^"
                    r.Cells(1).Value = m_to_mm(.T3_dim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Headwall extension for precast end - T4 dimension^"
                    r.Cells(1).Value = m_to_mm(.T4_dim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Headwall extension for precast end - T5 dimension^"
                    r.Cells(1).Value = m_to_mm(.T5_dim_RCBC_PRECAST)
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Cutoff wall for precast end - T6 dimension^"
                    r.Cells(1).Value = m_to_mm(.T6_dim_RCBC_PRECAST)

                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    ' Precast boxes show two base thicknesses: BaseThick_Precast, and BaseThick,
                    ' which the cast-in-place box block shows under the plain "Base thickness"
                    ' label.
                    r.Cells(0).Value = "Base thickness - precast"
                    r.Cells(1).Value = m_to_mm(.BaseThick_Precast)

                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base thickness - cast insitu"
                    r.Cells(1).Value = m_to_mm(.BaseThick)

                    'base slab for aggressive environment
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base thickness - Aggressive environment"
                    r.Cells(1).Value = m_to_mm(.BaseThickAg)
                    'base sec reinforcing centres
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base sec reinforcing centres"
                    r.Cells(1).Value = m_to_mm(.BaseSecCen)
                    'base slab overhang .baseOH
                    j = DataGridView1.Rows.Add()
                    r = DataGridView1.Rows(j)
                    r.Cells(0).Value = "Base overhang"
                    r.Cells(1).Value = m_to_mm(.BaseOH)
                    'Nibs
                    If .IntHt > 0.7 Then
                        ' Nibs use the same strict IntHt > 0.7 test as the cast-in-place box. This
                        ' block has no skew, apron or wingwall rows, so a precast box at 0.7 or
                        ' below ends at base overhang.
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Nib width"
                        r.Cells(1).Value = m_to_mm(.NibWd)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Nib depth"
                        r.Cells(1).Value = m_to_mm(.NibDth)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Nib reinforcing gap"
                        r.Cells(1).Value = m_to_mm(.NibReoGap)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Recess overhang"
                        r.Cells(1).Value = m_to_mm(.RecessOh)
                        j = DataGridView1.Rows.Add()
                        r = DataGridView1.Rows(j)
                        r.Cells(0).Value = "Recess depth"
                        r.Cells(1).Value = m_to_mm(.RecessDth)
                    End If
                End With
            End If
        End With
    End Sub

End Class
